' The tests share one registry and one set of windows, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Shared setup: the stand-in's files in a temporary folder, registered as the game's folder, and
''' frmMain loaded from them as the program starts it.
''' </summary>
Public Module GameFolder

    ''' <summary>
    ''' Mono keeps the registry in files; the tests keep theirs in a temporary folder.
    ''' </summary>
    Sub New()
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", NewFolder())
    End Sub

    Public Function NewFolder() As String
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
    End Function

    Public Sub Unregister()
        Registry.LocalMachine.DeleteSubKeyTree("Software\Bethesda Softworks\Skyrim", False)
    End Sub

    Public Function LoadedForm() As frmMain
        Dim Form As New frmMain
        GameFiles.Main({NewFolder()})
        Form.Show()
        WaitForLoading(Form)
        Return Form
    End Function

    ''' <summary>
    ''' Lets the form's background loading run until its loading panel hides, for at most 30 seconds.
    ''' </summary>
    Public Sub WaitForLoading(ByVal Form As frmMain)
        Dim Deadline As Date = Now.AddSeconds(30)
        While Form.pnlLoading.Visible AndAlso Now < Deadline
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        End While
    End Sub

    ''' <summary>
    ''' Picks the NPC whose item in the NPC list ends with this editor ID in brackets.
    ''' </summary>
    Public Sub SelectNPC(ByVal Form As frmMain, ByVal EditorID As String)
        Form.cboNPCs.SelectedItem = Form.cboNPCs.Items.Cast(Of String).First(Function(Item) Item.EndsWith("[" & EditorID & "]"))
    End Sub

    ''' <summary>
    ''' The label texts of a list tab's rows, with the count or rank where the row has a box.
    ''' </summary>
    Public Function Rows(ByVal List As FlowLayoutPanel) As String()
        Return List.Controls.Cast(Of Control).Select(Function(Row) Row.Controls(0).Text &
            If(TypeOf Row.Controls(1) Is NumericUpDown, "=" & CType(Row.Controls(1), NumericUpDown).Value, "")).ToArray
    End Function

    Public Function Fields(ByVal NPC As clsRecord, ByVal FieldType As String) As Object()
        Return NPC.Fields.Where(Function(Field) Field.FieldType = FieldType).Select(Function(Field) Field.Data).ToArray
    End Function

End Module
