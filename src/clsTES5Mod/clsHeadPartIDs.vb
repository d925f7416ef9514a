' Holds six head-part IDs and compares them field by field; a plain equality test and a mesh-only
' test differ by one field.
Namespace clsTES5Mod

    Public Class clsHeadPartIDs
        ''' <summary>
        ''' Every ID starts at -1, so two fresh instances are equal until some field is set.
        ''' </summary>
        Public HairID As Integer = -1
        Public HairColorID As Integer = -1
        Public MarksID As Integer = -1
        Public BrowsID As Integer = -1
        Public EyesID As Integer = -1
        Public FacialHairID As Integer = -1

        Public Shared Operator =(ByVal x As clsHeadPartIDs, ByVal y As clsHeadPartIDs) As Boolean
            If x.HairID <> y.HairID Then Return False
            If x.HairColorID <> y.HairColorID Then Return False
            If x.MarksID <> y.MarksID Then Return False
            If x.BrowsID <> y.BrowsID Then Return False
            If x.EyesID <> y.EyesID Then Return False
            If x.FacialHairID <> y.FacialHairID Then Return False
            Return True
        End Operator

        ''' <summary>
        ''' Mirrors = field for field, returning True at the first difference, so for any pair its
        ''' result is the negation of =.
        ''' </summary>
        Public Shared Operator <>(ByVal x As clsHeadPartIDs, ByVal y As clsHeadPartIDs) As Boolean
            If x.HairID <> y.HairID Then Return True
            If x.HairColorID <> y.HairColorID Then Return True
            If x.MarksID <> y.MarksID Then Return True
            If x.BrowsID <> y.BrowsID Then Return True
            If x.EyesID <> y.EyesID Then Return True
            If x.FacialHairID <> y.FacialHairID Then Return True
            Return False
        End Operator

        ''' <summary>
        ''' Skips HairColorID, so two sets differing only in hair color share meshes here yet are
        ''' unequal under =.
        ''' </summary>
        Public Function HasSameMeshIDs(ByVal Source As clsHeadPartIDs) As Boolean
            If HairID <> Source.HairID Then Return False
            If MarksID <> Source.MarksID Then Return False
            If BrowsID <> Source.BrowsID Then Return False
            If EyesID <> Source.EyesID Then Return False
            If FacialHairID <> Source.FacialHairID Then Return False
            Return True
        End Function
    End Class

End Namespace
