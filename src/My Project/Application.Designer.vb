Namespace My

    Partial Friend Class MyApplication

        ''' <summary>
        ''' The program's start: frmMain is the main form, and closing it ends the program.
        ''' </summary>
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.Skyrim_NPC_Editor.frmMain
        End Sub
    End Class

End Namespace
