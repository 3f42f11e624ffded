Imports System.Reflection
Imports Mono.Data.Sqlite

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A fresh copy of the database in its own folder (the working directory, as the program
''' expects), opened as the program opens it, with the main window shown.
''' </summary>
Friend Class TestDb
    Implements IDisposable

    Friend ReadOnly Folder As String
    Friend ReadOnly MainForm As EvviRio.frmREG160
    Private ReadOnly P_strOldDir As String = Environment.CurrentDirectory

    ''' <param name="blnNormal">True: the test's own database is registered as Normal (not Trial).</param>
    Friend Sub New(Optional ByVal blnNormal As Boolean = False)
        Folder = Path.Combine(Path.GetTempPath(), "evvirio-test-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Folder)
        CreateDatabase(Path.Combine(Folder, "EvviRio.dat"))
        Environment.CurrentDirectory = Folder

        G_objDbClient = New TORVAVIK.OleDb.OleDbClient("EvviRio.dat", "<DB_PASSWORD>")
        If blnNormal Then
            G_objDbClient.ExecuteNonQuery("INSERT INTO SAT001 (KIND_CD, CODE, VALUE1) VALUES ('ISJCAL_TYPE', '*', '1')")
        End If
        G_stcUserInfo.Clear()

        MainForm = EvviRio.My.MyProject.Forms.frmREG160
        MainForm.Show()
        Application.DoEvents()
    End Sub

    Friend Shared Sub CreateDatabase(ByVal strPath As String)
        Using cn As New SqliteConnection("Data Source=" & strPath & ";Version=3;")
            cn.Open()
            Using cmd As New SqliteCommand(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "EvviRio.sql")), cn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>Opens a screen from the main window's menu and returns it.</summary>
    Friend Function Open(Of T As Form)(ByVal mnuItem As ToolStripMenuItem) As T
        mnuItem.PerformClick()
        Application.DoEvents()
        Return MainForm.MdiChildren.OfType(Of T).Last()
    End Function

    ''' <summary>The first value of a query on the test database.</summary>
    Friend Function Scalar(ByVal strSql As String) As Object
        Return G_objDbClient.ExecuteScalar(strSql)
    End Function

    ''' <summary>A key pressed in a control, as the control raises it (KeyDown).</summary>
    Friend Shared Sub PressKey(ByVal ctlTarget As Control, ByVal keyData As Keys)
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ctlTarget, New Object() {New KeyEventArgs(keyData)})
        Application.DoEvents()
    End Sub

    ''' <summary>A user's typing into a sheet cell: the cell is made active, edited in the grid and committed.</summary>
    Friend Shared Sub TypeCell(ByVal eshSheet As GrapeCity.Win.ElTabelle.Sheet, ByVal intCol As Integer, ByVal intRow As Integer, ByVal strText As String)
        eshSheet.ActivePosition = New GrapeCity.Win.ElTabelle.Position(intCol, intRow)
        Dim grdCells As DataGridView = eshSheet.Controls.OfType(Of DataGridView)().First()
        grdCells.BeginEdit(True)
        grdCells.EditingControl.Text = strText
        grdCells.EndEdit()
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each frmChild As Form In MainForm.MdiChildren
            frmChild.Dispose()
        Next
        EvviRio.My.MyProject.Forms.frmREG160 = Nothing
        G_objDbClient.Dispose()
        Environment.CurrentDirectory = P_strOldDir
        Directory.Delete(Folder, True)
    End Sub
End Class

''' <summary>
''' Answers the modal dialogs a test's action opens: message boxes (their texts are kept) and
''' file dialogs, from a WinForms timer that runs inside the dialog's own message loop.
''' </summary>
Friend Class DialogAnswerer
    Implements IDisposable

    ''' <summary>The texts of the message boxes shown, in order.</summary>
    Friend ReadOnly Messages As New List(Of String)
    ''' <summary>The buttons to press in the next message boxes; Yes, else OK, when empty.</summary>
    Friend ReadOnly Answers As New Queue(Of DialogResult)
    ''' <summary>The file name given to the next file dialogs.</summary>
    Friend FileName As String = ""
    ''' <summary>What to do in the next modal forms of the program (each action gets one form when it shows).</summary>
    Friend ReadOnly Forms As New Queue(Of Action(Of Form))

    Private WithEvents P_tmrWatch As New Timer With {.Interval = 50}
    Private ReadOnly P_lstDone As New List(Of Form)

    Friend Sub New()
        P_tmrWatch.Start()
    End Sub

    Private Sub P_tmrWatch_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles P_tmrWatch.Tick
        Const FLAGS As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
        For Each frmOpen As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not frmOpen.Visible OrElse P_lstDone.Contains(frmOpen) Then Continue For
            Dim typForm As Type = frmOpen.GetType()
            If typForm.Name = "MessageBoxForm" Then
                P_lstDone.Add(frmOpen)
                Messages.Add(CStr(typForm.GetField("msgbox_text", FLAGS).GetValue(frmOpen)))
                Dim btnList As Button() = CType(typForm.GetField("buttons", FLAGS).GetValue(frmOpen), Button()).Where(Function(b) b IsNot Nothing).ToArray()
                Dim dlgWanted As DialogResult = If(Answers.Count > 0, Answers.Dequeue(), DialogResult.Yes)
                ' Mono's message box buttons have no DialogResult of their own: they are told apart by their text.
                Dim btnPress As Button = If(btnList.FirstOrDefault(Function(b) b.DialogResult = dlgWanted OrElse b.Text = dlgWanted.ToString()), _
                                            If(btnList.FirstOrDefault(Function(b) b.DialogResult = DialogResult.OK), btnList(0)))
                btnPress.PerformClick()
            ElseIf typForm.FullName = "System.Windows.Forms.CommonDialog+DialogForm" Then
                P_lstDone.Add(frmOpen)
                Dim dlgFile As Object = typForm.GetField("owner", FLAGS).GetValue(frmOpen)
                Dim typDialog As Type = GetType(FileDialog)
                CType(typDialog.GetField("fileNameComboBox", FLAGS).GetValue(dlgFile), ComboBox).Text = FileName
                CType(typDialog.GetField("openSaveButton", FLAGS).GetValue(dlgFile), Button).PerformClick()
            ElseIf frmOpen.Modal AndAlso Forms.Count > 0 Then
                P_lstDone.Add(frmOpen)
                ' Run after this tick, so that message boxes the action opens are answered by the next ticks.
                frmOpen.BeginInvoke(Forms.Dequeue(), frmOpen)
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        P_tmrWatch.Stop()
        P_tmrWatch.Dispose()
    End Sub
End Class
