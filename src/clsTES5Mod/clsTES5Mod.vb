' Models the pieces of a record-based data file and a few helper catalogs: groups, records made of
' typed fields, fixed payload objects, archive folder and file listings, and per-race head-part
' tables. Byte sizes build up from the bottom: clsRecord.GetSize adds its fixed header to each
' clsField.GetSize, which picks a payload size from the runtime type of Data and hands clsHEDR,
' clsSNAM and clsCNTO payloads to their own GetSize. Clone methods copy byte arrays and field
' lists so the copy can be edited apart from the source. clsRaceCatalog keeps parallel name, form
' ID and mesh lists per race, filled after AddRace and read through the Exist checks before the
' mesh getters.
Namespace clsTES5Mod
''' <summary>
''' Header of a group; only the header's own bytes are counted here, and GroupSize is carried as
''' read rather than recomputed.
''' </summary>
Public Class clsGroup
    Public Type As String
    Public GroupSize As UInt32
    Public Label As String
    Public GroupType As Integer
    Public Stamp As UInt32
    Public Version As UInt16
    Public Unknown As UInt16

    ''' <summary>
    ''' Every member is a value type or an immutable String, so copying each one gives a fully
    ''' independent copy.
    ''' </summary>
    Public Function Clone() As clsGroup
        Dim clsGroupTemp = New clsGroup
        clsGroupTemp.Type = Type
        clsGroupTemp.GroupSize = GroupSize
        clsGroupTemp.Label = Label
        clsGroupTemp.GroupType = GroupType
        clsGroupTemp.Stamp = Stamp
        clsGroupTemp.Version = Version
        clsGroupTemp.Unknown = Unknown
        Return clsGroupTemp
    End Function

    ''' <summary>
    ''' Fixed header length of 24 bytes (4+4+4+4+4+2+2). Label is counted as 4 bytes whatever the
    ''' string's length, so it must hold exactly four characters for the count to match what is
    ''' written.
    ''' </summary>
    Public Function GetSize() As UInt32
        Dim Size As UInt32 = 4 '"GRUP"
        Size = Size + 4 'GroupSize
        Size = Size + 4 'Label
        Size = Size + 4 'GroupType
        Size = Size + 4 'Stamp
        Size = Size + 2 'Version
        Size = Size + 2 'Unknown
        Return Size
    End Function
End Class

''' <summary>
''' Record header plus its ordered list of fields; the fixed part is 24 bytes like a group header.
''' </summary>
Public Class clsRecord
    Public Type As String
    Public RecordSize As UInt32
    Public Flags As UInt32
    Public ID As UInt32
    Public Revision As UInt32
    Public Version As UInt16
    Public Unknown As UInt16
    ''' <summary>
    ''' Initialised empty, so Clone and GetSize work on a newly created record without a null check.
    ''' </summary>
    Public Fields As List(Of clsField) = New List(Of clsField)

    ''' <summary>
    ''' Each field is copied through clsField.Clone, so the new record gets its own list and its own
    ''' byte arrays. Adding or removing fields on the copy leaves the original list untouched.
    ''' </summary>
    Public Function Clone() As clsRecord
        Dim clsRecordTemp = New clsRecord
        clsRecordTemp.Type = Type
        clsRecordTemp.RecordSize = RecordSize
        clsRecordTemp.Flags = Flags
        clsRecordTemp.ID = ID
        clsRecordTemp.Revision = Revision
        clsRecordTemp.Version = Version
        clsRecordTemp.Unknown = Unknown
        For I = 0 To Fields.Count - 1
            clsRecordTemp.Fields.Add(Fields(I).Clone)
        Next
        Return clsRecordTemp
    End Function

    ''' <summary>
    ''' Adds the 24 header bytes to the size of each field. For example, one field holding a UInt32
    ''' gives 24 + (4 + 2 + 4) = 34. RecordSize is not updated by this method; callers must store
    ''' the result themselves.
    ''' </summary>
    Public Function GetSize() As UInt32
        Dim Size As UInt32 = 4 'Type
        Size = Size + 4 'RecordSize
        Size = Size + 4 'Flags
        Size = Size + 4 'ID
        Size = Size + 4 'Revision
        Size = Size + 2 'Version
        Size = Size + 2 'Unknown
        For I = 0 To Fields.Count - 1
            Size = Size + Fields(I).GetSize
        Next
        Return Size
    End Function
End Class

''' <summary>
''' One field: a four-character tag, a stored length, and a payload whose runtime type decides how
''' its size is measured.
''' </summary>
Public Class clsField
    Public FieldType As String
    ''' <summary>
    ''' Holds the length as read; GetSize recalculates from Data and never reads this value.
    ''' </summary>
    Public Size As UInt16
    Public Data As Object 'system.byte() or string or uint64, etc

    ''' <summary>
    ''' TypeName reports a byte array as "Byte()", and only that case gets a new array. Any other
    ''' payload, including clsHEDR, clsSNAM and clsCNTO objects, is assigned by reference, so the
    ''' clone and the original share that object.
    ''' </summary>
    Public Function Clone() As clsField
        Dim clsFieldTemp = New clsField
        clsFieldTemp.FieldType = FieldType
        clsFieldTemp.Size = Size
        Select Case TypeName(Data)
            Case "Byte()"
                ' Data is typed Object, so Length and the array copy are resolved by late binding
                ' at run time. New Byte(n - 1) {} creates exactly n elements.
                clsFieldTemp.Data = New Byte(Data.Length - 1) {}
                Array.Copy(Data, clsFieldTemp.Data, Data.Length)
            Case Else
                clsFieldTemp.Data = Data
        End Select
        Return clsFieldTemp
    End Function

    ''' <summary>
    ''' Six header bytes (tag plus UInt16 length) plus a payload size chosen from TypeName(Data).
    ''' For example, the String "Iron" gives 4 + 2 + 4 + 1 = 11: its length plus one extra byte.
    ''' </summary>
    Public Function GetSize() As UInt32
        Dim Size As UInt32 = 4 'FieldType = "XXXX"
        Size = Size + 2 'Size:UInt16
        Select Case TypeName(Data)
            Case "Byte" : Size = Size + 1
            ' String.Length counts characters, so the result matches the byte count only when each
            ' character is written as one byte.
            Case "String" : Size = Size + Data.Length + 1
            Case "Byte()" : Size = Size + Data.Length
            ' TypeName returns Visual Basic names such as Short, UShort and UInteger, so these
            ' case lists include those names next to the CLR names.
            Case "UInt16", "Int16", "Short", "UShort" : Size = Size + 2
            Case "UInt32", "Int32", "Single", "Integer", "UInteger" : Size = Size + 4
            Case "UInt64", "Int64", "Double", "Long", "ULong" : Size = Size + 8
            ' Nested payload objects report their own size through a late-bound call to their
            ' GetSize.
            Case "clsHEDR", "clsSNAM", "clsCNTO"
                Size = Size + Data.GetSize
            ' Any other payload type must expose a Length member at run time, or the late-bound
            ' call raises an error.
            Case Else : Size = Size + Data.Length
        End Select
        Return Size
    End Function
End Class

''' <summary>
''' Fixed 12-byte payload: a Single, an Integer and a UInt32.
''' </summary>
Public Class clsHEDR
    Public Version As Single
    Public RecordCount As Integer
    Public Unknown As UInt32

    ''' <summary>
    ''' All three members are value types, so a member-by-member copy is independent of the source.
    ''' </summary>
    Public Function Clone() As clsHEDR
        Dim clsHEDRTemp = New clsHEDR
        clsHEDRTemp.Version = Version
        clsHEDRTemp.RecordCount = RecordCount
        clsHEDRTemp.Unknown = Unknown
        Return clsHEDRTemp
    End Function

    ''' <summary>
    ''' Always 12 bytes, matching the three four-byte members.
    ''' </summary>
    Public Function GetSize() As UInt32
        Dim Size As UInt32 = 4 'Version
        Size = Size + 4 'RecordCount
        Size = Size + 4 'Unknown
        Return Size
    End Function
End Class

''' <summary>
''' Payload made of a four-byte ID, a one-byte rank and a variable-length byte array.
''' </summary>
Public Class clsSNAM
    Public ID As UInt32
    Public Rank As Byte
    Public Flags() As Byte

    ''' <summary>
    ''' ReDim to Count - 1 gives an array the same length as Flags, and the loop copies each byte so
    ''' the clone owns its array. Flags must be assigned before this is called.
    ''' </summary>
    Public Function Clone() As clsSNAM
        Dim clsSNAMTemp = New clsSNAM
        clsSNAMTemp.ID = ID
        clsSNAMTemp.Rank = Rank
        ReDim clsSNAMTemp.Flags(Flags.Count - 1)
        For I = 0 To Flags.Count - 1
            clsSNAMTemp.Flags(I) = Flags(I)
        Next
        Return clsSNAMTemp
    End Function

    ''' <summary>
    ''' Five fixed bytes plus one per flag byte. For example, three flag bytes give 4 + 1 + 3 = 8.
    ''' </summary>
    Public Function GetSize() As UInt32
        Dim Size As UInt32 = 4 'ID
        Size = Size + 1 'Rank
        Size = Size + Flags.Count
        Return Size
    End Function
End Class

''' <summary>
''' Fixed 8-byte payload of an ID and a count.
''' </summary>
Public Class clsCNTO
    Public ID As UInt32
    Public Count As Integer

    Public Function Clone() As clsCNTO
        Dim clsCNTOTemp = New clsCNTO
        clsCNTOTemp.ID = ID
        clsCNTOTemp.Count = Count
        Return clsCNTOTemp
    End Function

    ''' <summary>
    ''' Always 8 bytes: 4 for ID and 4 for Count.
    ''' </summary>
    Public Function GetSize() As UInt32
        Dim Size As UInt32 = 4 'ID
        Size = Size + 4 'Count
        Return Size
    End Function
End Class

''' <summary>
''' Holds an ID and an offset with its text; it has no size or clone logic.
''' </summary>
Public Class clsString
    Public ID As UInt32
    Public Offset As UInt32
    Public Value As String
End Class

''' <summary>
''' Entry for selection lists; modListItemSort orders these by Value.
''' </summary>
Public Class clsListItem
    Public ID As UInt32
    Public Value As String
    Public RecordSize As UInt32
End Class

''' <summary>
''' FolderCount and FileCount are stored separately from Folders, and nothing here keeps them in
''' step with the list.
''' </summary>
Public Class clsBSA
    Public FolderCount As UInt32
    Public FileCount As UInt32
    Public Folders As List(Of clsBSAFolder) = New List(Of clsBSAFolder)
End Class

''' <summary>
''' A folder path with its files; FileCount is stored alongside Files and is not derived from it.
''' </summary>
Public Class clsBSAFolder
    Public FileCount As UInt32
    Public Offset As UInt32
    Public Path As String
    Public Files As List(Of clsBSAFile) = New List(Of clsBSAFile)

    ''' <summary>
    ''' Linear scan comparing names with the = operator, so matching follows the project's Option
    ''' Compare setting. Returns False for an empty folder.
    ''' </summary>
    Public Function Contains(ByVal Filename As String) As Boolean
        For I = 0 To Files.Count - 1
            If Files(I).FileName = Filename Then Return True
        Next
        Return False
    End Function
End Class

''' <summary>
''' One archived file's entry; Size and OriginalSize are kept as separate values, and Data holds the
''' raw bytes.
''' </summary>
Public Class clsBSAFile
    Public Size As UInt32
    Public FileName As String
    Public Offset As UInt32
    Public OriginalSize As UInt32
    Public Data() As Byte
End Class

''' <summary>
''' Set of head-part form IDs for one appearance; -1 marks a part that has not been assigned.
''' </summary>
Public Class clsHeadPartFormIDs
    Public RaceFormID As Integer = -1
    Public Gender As Boolean
    Public HairFormID As Integer = -1
    Public HairColorFormID As Integer = -1
    Public ComplexionFormID As Integer = -1
    Public MarksFormID As Integer = -1
    Public BrowsFormID As Integer = -1
    Public EyesFormID As Integer = -1
    Public FacialHairFormID As Integer = -1
    ''' <summary>
    ''' Value equality over all nine members, returning at the first mismatch. Because = is
    ''' overloaded, x = y compares contents; use Is to compare references. Both operands must be
    ''' non-Nothing.
    ''' </summary>
    Public Shared Operator =(ByVal x As clsHeadPartFormIDs, ByVal y As clsHeadPartFormIDs) As Boolean
        If x.RaceFormID <> y.RaceFormID Then Return False
        If x.Gender <> y.Gender Then Return False
        If x.HairFormID <> y.HairFormID Then Return False
        If x.HairColorFormID <> y.HairColorFormID Then Return False
        If x.ComplexionFormID <> y.ComplexionFormID Then Return False
        If x.MarksFormID <> y.MarksFormID Then Return False
        If x.BrowsFormID <> y.BrowsFormID Then Return False
        If x.EyesFormID <> y.EyesFormID Then Return False
        If x.FacialHairFormID <> y.FacialHairFormID Then Return False
        Return True
    End Operator
    ''' <summary>
    ''' Exact negation of =, checking the same nine members in the same order; the two must be
    ''' changed together.
    ''' </summary>
    Public Shared Operator <>(ByVal x As clsHeadPartFormIDs, ByVal y As clsHeadPartFormIDs) As Boolean
        If x.RaceFormID <> y.RaceFormID Then Return True
        If x.Gender <> y.Gender Then Return True
        If x.HairFormID <> y.HairFormID Then Return True
        If x.HairColorFormID <> y.HairColorFormID Then Return True
        If x.ComplexionFormID <> y.ComplexionFormID Then Return True
        If x.MarksFormID <> y.MarksFormID Then Return True
        If x.BrowsFormID <> y.BrowsFormID Then Return True
        If x.EyesFormID <> y.EyesFormID Then Return True
        If x.FacialHairFormID <> y.FacialHairFormID Then Return True
        Return False
    End Operator
    ''' <summary>
    ''' Same comparison as = but without HairColorFormID, so two sets that differ only in hair
    ''' colour count as matching here.
    ''' </summary>
    Public Function HasSameMeshFormIDs(ByVal Source As clsHeadPartFormIDs) As Boolean
        If Me.RaceFormID <> Source.RaceFormID Then Return False
        If Me.Gender <> Source.Gender Then Return False
        If Me.HairFormID <> Source.HairFormID Then Return False
        If Me.ComplexionFormID <> Source.ComplexionFormID Then Return False
        If Me.MarksFormID <> Source.MarksFormID Then Return False
        If Me.BrowsFormID <> Source.BrowsFormID Then Return False
        If Me.EyesFormID <> Source.EyesFormID Then Return False
        If Me.FacialHairFormID <> Source.FacialHairFormID Then Return False
        Return True
    End Function
End Class

''' <summary>
''' For each part kind, three lists run in parallel: display name, form ID and mesh file name, where
''' index i in each refers to the same part. Hair colour and facial hair are not split by gender.
''' </summary>
Public Class clsRacePartsCatalog
    Public RaceName As String
    Public RaceFormID As UInt32
    Public FemaleHairList As List(Of String) = New List(Of String)
    Public FemaleHairFormIDList As List(Of UInt32) = New List(Of UInt32)
    Public FemaleHairMeshList As List(Of String) = New List(Of String)
    Public MaleHairList As List(Of String) = New List(Of String)
    Public MaleHairFormIDList As List(Of UInt32) = New List(Of UInt32)
    Public MaleHairMeshList As List(Of String) = New List(Of String)
    Public HairColorList As List(Of String) = New List(Of String)
    Public HairColorFormIDList As List(Of UInt32) = New List(Of UInt32)
    Public HairColorMeshList As List(Of String) = New List(Of String)
    Public FemaleComplexionList As List(Of String) = New List(Of String)
    Public FemaleComplexionFormIDList As List(Of UInt32) = New List(Of UInt32)
    Public FemaleComplexionMeshList As List(Of String) = New List(Of String)
    Public MaleComplexionList As List(Of String) = New List(Of String)
    Public MaleComplexionFormIDList As List(Of UInt32) = New List(Of UInt32)
    Public MaleComplexionMeshList As List(Of String) = New List(Of String)
    Public FacialHairList As List(Of String) = New List(Of String)
    Public FacialHairFormIDList As List(Of UInt32) = New List(Of UInt32)
    Public FacialHairMeshList As List(Of String) = New List(Of String)
    Public FemaleMarksList As List(Of String) = New List(Of String)
    Public FemaleMarksFormIDList As List(Of UInt32) = New List(Of UInt32)
    Public FemaleMarksMeshList As List(Of String) = New List(Of String)
    Public MaleMarksList As List(Of String) = New List(Of String)
    Public MaleMarksFormIDList As List(Of UInt32) = New List(Of UInt32)
    Public MaleMarksMeshList As List(Of String) = New List(Of String)
    Public FemaleBrowsList As List(Of String) = New List(Of String)
    Public FemaleBrowsFormIDList As List(Of UInt32) = New List(Of UInt32)
    Public FemaleBrowsMeshList As List(Of String) = New List(Of String)
    Public MaleBrowsList As List(Of String) = New List(Of String)
    Public MaleBrowsFormIDList As List(Of UInt32) = New List(Of UInt32)
    Public MaleBrowsMeshList As List(Of String) = New List(Of String)
    Public FemaleEyesList As List(Of String) = New List(Of String)
    Public FemaleEyesFormIDList As List(Of UInt32) = New List(Of UInt32)
    Public FemaleEyesMeshList As List(Of String) = New List(Of String)
    Public MaleEyesList As List(Of String) = New List(Of String)
    Public MaleEyesFormIDList As List(Of UInt32) = New List(Of UInt32)
    Public MaleEyesMeshList As List(Of String) = New List(Of String)
End Class

''' <summary>
''' Catalog of races; each method after AddRace requires the race to be present already, because
''' GetRaceIndex returns -1 otherwise.
''' </summary>
Public Class clsRaceCatalog
    Public Items As List(Of clsRacePartsCatalog) = New List(Of clsRacePartsCatalog)
    ''' <summary>
    ''' Linear search; the lists are unsorted, so cost grows with list length.
    ''' </summary>
    Private Function ItemExists(ByVal Target As UInt32, ByVal ItemList As List(Of UInt32)) As Boolean
        For I = 0 To ItemList.Count - 1
            If ItemList(I) = Target Then Return True
        Next
        Return False
    End Function
    ''' <summary>
    ''' Returns the first position of Target, or -1 when absent; the mesh getters use this position
    ''' in the matching mesh list.
    ''' </summary>
    Private Function GetIndex(ByVal Target As UInt32, ByVal ItemList As List(Of UInt32)) As Integer
        For I = 0 To ItemList.Count - 1
            If ItemList(I) = Target Then Return I
        Next
        Return -1
    End Function
    ''' <summary>
    ''' Returns the first matching entry. AddRace does not check for duplicates, so a second entry
    ''' with the same ID would never be found.
    ''' </summary>
    Public Function GetRaceIndex(ByVal RaceFormID As UInt32) As Integer
        For I = 0 To Items.Count - 1
            If Items(I).RaceFormID = RaceFormID Then Return I
        Next
        Return -1
    End Function
    Public Function RaceExist(ByVal RaceFormID As UInt32) As Boolean
        For I = 0 To Items.Count - 1
            If Items(I).RaceFormID = RaceFormID Then Return True
        Next
        Return False
    End Function
    ''' <summary>
    ''' Appends unconditionally; call RaceExist first to keep race IDs unique.
    ''' </summary>
    Public Sub AddRace(ByVal RaceFormID As UInt32, ByVal RaceName As String)
        Dim RacePartsCatalog = New clsRacePartsCatalog
        RacePartsCatalog.RaceFormID = RaceFormID
        RacePartsCatalog.RaceName = RaceName
        Items.Add(RacePartsCatalog)
    End Sub
    ''' <summary>
    ''' Picks the list by case-sensitive substring tests on PartName in a fixed order: Hair, Marks,
    ''' Brows, Eyes, then facial hair. For example, a name containing both "Hair" and "Beard" is
    ''' checked against the hair list.
    ''' </summary>
    Public Function PartExist(ByVal RaceFormID As UInt32, ByVal Female As Boolean, ByVal PartFormID As UInt32, ByVal PartName As String) As Boolean
        Dim I = GetRaceIndex(RaceFormID)
        If Female Then
            If PartName.Contains("Hair") Then Return ItemExists(PartFormID, Items(I).FemaleHairFormIDList)
            If PartName.Contains("Marks") Then Return ItemExists(PartFormID, Items(I).FemaleMarksFormIDList)
            If PartName.Contains("Brows") Then Return ItemExists(PartFormID, Items(I).FemaleBrowsFormIDList)
            If PartName.Contains("Eyes") Then Return ItemExists(PartFormID, Items(I).FemaleEyesFormIDList)
        Else
            If PartName.Contains("Hair") Then Return ItemExists(PartFormID, Items(I).MaleHairFormIDList)
            If PartName.Contains("Marks") Then Return ItemExists(PartFormID, Items(I).MaleMarksFormIDList)
            If PartName.Contains("Brows") Then Return ItemExists(PartFormID, Items(I).MaleBrowsFormIDList)
            If PartName.Contains("Eyes") Then Return ItemExists(PartFormID, Items(I).MaleEyesFormIDList)
        End If
        ' Reached only when no gender-specific keyword matched; a name matching no keyword returns
        ' False.
        If PartName.Contains("Beard") Or PartName.Contains("Mustache") Then Return ItemExists(PartFormID, Items(I).FacialHairFormIDList)
        Return False
    End Function
    ''' <summary>
    ''' Uses the same keyword routing as PartExist, finds the form ID's position in the ID list, and
    ''' returns the mesh at that position. It relies on the parallel lists lining up, so check
    ''' PartExist first to avoid a -1 index.
    ''' </summary>
    Public Function GetPartMesh(ByVal RaceFormID As UInt32, ByVal Female As Boolean, ByVal PartFormID As UInt32, ByVal PartName As String) As String
        Dim R = GetRaceIndex(RaceFormID)
        If Female Then
            If PartName.Contains("Hair") Then Return Items(R).FemaleHairMeshList(GetIndex(PartFormID, Items(R).FemaleHairFormIDList))
            If PartName.Contains("Marks") Then Return Items(R).FemaleMarksMeshList(GetIndex(PartFormID, Items(R).FemaleMarksFormIDList))
            If PartName.Contains("Brows") Then Return Items(R).FemaleBrowsMeshList(GetIndex(PartFormID, Items(R).FemaleBrowsFormIDList))
            If PartName.Contains("Eyes") Then Return Items(R).FemaleEyesMeshList(GetIndex(PartFormID, Items(R).FemaleEyesFormIDList))
        Else
            If PartName.Contains("Hair") Then Return Items(R).MaleHairMeshList(GetIndex(PartFormID, Items(R).MaleHairFormIDList))
            If PartName.Contains("Marks") Then Return Items(R).MaleMarksMeshList(GetIndex(PartFormID, Items(R).MaleMarksFormIDList))
            If PartName.Contains("Brows") Then Return Items(R).MaleBrowsMeshList(GetIndex(PartFormID, Items(R).MaleBrowsFormIDList))
            If PartName.Contains("Eyes") Then Return Items(R).MaleEyesMeshList(GetIndex(PartFormID, Items(R).MaleEyesFormIDList))
        End If
        If PartName.Contains("Beard") Or PartName.Contains("Mustache") Then Return Items(R).FacialHairMeshList(GetIndex(PartFormID, Items(R).FacialHairFormIDList))
        Return False
    End Function
    ''' <summary>
    ''' Appends name, form ID and mesh file to the three parallel lists together so they stay the
    ''' same length. Exit Sub stops after the first keyword match, so each part goes into one
    ''' category only. Names matching no keyword add nothing, and duplicates are not rejected.
    ''' </summary>
    Public Sub AddPart(ByVal RaceFormID As UInt32, ByVal Female As Boolean, ByVal PartFormID As UInt32, ByVal PartFileName As String, ByVal PartName As String)
        Dim I = GetRaceIndex(RaceFormID)
        If Female Then
            If PartName.Contains("Hair") Then
                Items(I).FemaleHairList.Add(PartName)
                Items(I).FemaleHairFormIDList.Add(PartFormID)
                Items(I).FemaleHairMeshList.Add(PartFileName)
                Exit Sub
            End If
            If PartName.Contains("Marks") Then
                Items(I).FemaleMarksList.Add(PartName)
                Items(I).FemaleMarksFormIDList.Add(PartFormID)
                Items(I).FemaleMarksMeshList.Add(PartFileName)
                Exit Sub
            End If
            If PartName.Contains("Brows") Then
                Items(I).FemaleBrowsList.Add(PartName)
                Items(I).FemaleBrowsFormIDList.Add(PartFormID)
                Items(I).FemaleBrowsMeshList.Add(PartFileName)
                Exit Sub
            End If
            If PartName.Contains("Eyes") Then
                Items(I).FemaleEyesList.Add(PartName)
                Items(I).FemaleEyesFormIDList.Add(PartFormID)
                Items(I).FemaleEyesMeshList.Add(PartFileName)
                Exit Sub
            End If
        Else
            If PartName.Contains("Hair") Then
                Items(I).MaleHairList.Add(PartName)
                Items(I).MaleHairFormIDList.Add(PartFormID)
                Items(I).MaleHairMeshList.Add(PartFileName)
                Exit Sub
            End If
            If PartName.Contains("Marks") Then
                Items(I).MaleMarksList.Add(PartName)
                Items(I).MaleMarksFormIDList.Add(PartFormID)
                Items(I).MaleMarksMeshList.Add(PartFileName)
                Exit Sub
            End If
            If PartName.Contains("Brows") Then
                Items(I).MaleBrowsList.Add(PartName)
                Items(I).MaleBrowsFormIDList.Add(PartFormID)
                Items(I).MaleBrowsMeshList.Add(PartFileName)
                Exit Sub
            End If
            If PartName.Contains("Eyes") Then
                Items(I).MaleEyesList.Add(PartName)
                Items(I).MaleEyesFormIDList.Add(PartFormID)
                Items(I).MaleEyesMeshList.Add(PartFileName)
                Exit Sub
            End If
        End If
        ' Facial hair is shared by both genders, so this test runs for either value of Female once
        ' the gender-specific keywords have failed.
        If PartName.Contains("Beard") Or PartName.Contains("Mustache") Then
            Items(I).FacialHairList.Add(PartName)
            Items(I).FacialHairFormIDList.Add(PartFormID)
            Items(I).FacialHairMeshList.Add(PartFileName)
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Hair colours have one list per race, so gender plays no part in this lookup.
    ''' </summary>
    Public Function HairColorExist(ByVal RaceFormID As UInt32, ByVal HairColorFormID As UInt32) As Boolean
        Dim I = GetRaceIndex(RaceFormID)
        Return ItemExists(HairColorFormID, Items(I).HairColorFormIDList)
    End Function
    ''' <summary>
    ''' Index from the form ID list selects the mesh; HairColorExist should be true first so the
    ''' index is not -1.
    ''' </summary>
    Public Function GetHairColorMesh(ByVal RaceFormID As UInt32, ByVal HairColorFormID As UInt32) As String
        Dim I = GetRaceIndex(RaceFormID)
        Return Items(I).HairColorMeshList(GetIndex(HairColorFormID, Items(I).HairColorFormIDList))
    End Function
    ''' <summary>
    ''' Appends to all three hair colour lists together so their indices stay aligned; duplicates
    ''' are not rejected.
    ''' </summary>
    Public Sub AddHairColor(ByVal RaceFormID As UInt32, ByVal HairColorFormID As UInt32, ByVal HairColorFileName As String, ByVal HairColorName As String)
        Dim I = GetRaceIndex(RaceFormID)
        Items(I).HairColorList.Add(HairColorName)
        Items(I).HairColorFormIDList.Add(HairColorFormID)
        Items(I).HairColorMeshList.Add(HairColorFileName)
    End Sub
    ''' <summary>
    ''' Complexions are chosen by the Female flag alone, with no keyword matching on a name.
    ''' </summary>
    Public Function ComplexionExist(ByVal RaceFormID As UInt32, ByVal Female As Boolean, ByVal ComplexionFormID As UInt32) As Boolean
        Dim I = GetRaceIndex(RaceFormID)
        If Female Then
            Return ItemExists(ComplexionFormID, Items(I).FemaleComplexionFormIDList)
        Else
            Return ItemExists(ComplexionFormID, Items(I).MaleComplexionFormIDList)
        End If
    End Function
    ''' <summary>
    ''' Position of the form ID in the gender's ID list selects the mesh file at the same position
    ''' in the mesh list.
    ''' </summary>
    Public Function GetComplexionMesh(ByVal RaceFormID As UInt32, ByVal Female As Boolean, ByVal ComplexionFormID As UInt32) As String
        Dim I = GetRaceIndex(RaceFormID)
        If Female Then
            Return Items(I).FemaleComplexionMeshList(GetIndex(ComplexionFormID, Items(I).FemaleComplexionFormIDList))
        Else
            Return Items(I).MaleComplexionMeshList(GetIndex(ComplexionFormID, Items(I).MaleComplexionFormIDList))
        End If
    End Function
    ''' <summary>
    ''' Adds the entry to the three lists of one gender together, keeping name, ID and mesh at
    ''' matching indices.
    ''' </summary>
    Public Sub AddComplexion(ByVal RaceFormID As UInt32, ByVal Female As Boolean, ByVal ComplexionFormID As UInt32, ByVal ComplexionFileName As String, ByVal ComplexionName As String)
        Dim I = GetRaceIndex(RaceFormID)
        If Female Then
            Items(I).FemaleComplexionList.Add(ComplexionName)
            Items(I).FemaleComplexionFormIDList.Add(ComplexionFormID)
            Items(I).FemaleComplexionMeshList.Add(ComplexionFileName)
        Else
            Items(I).MaleComplexionList.Add(ComplexionName)
            Items(I).MaleComplexionFormIDList.Add(ComplexionFormID)
            Items(I).MaleComplexionMeshList.Add(ComplexionFileName)
        End If
    End Sub
End Class

''' <summary>
''' Orders list items by Value, the editor ID the combos show, for List.Sort.
''' </summary>
Public Module modListItemSort
    ''' <summary>
    ''' String.Compare here is case-sensitive and uses the current culture, and a Nothing Value
    ''' sorts before any string.
    ''' </summary>
    Public Function SortListItemName(ByVal x As clsListItem, ByVal y As clsListItem) As Integer
        Return String.Compare(x.Value, y.Value)
    End Function
End Module
End Namespace
