Imports System.Collections.ObjectModel
Imports System.Reflection
Imports Microsoft.VisualBasic.ApplicationServices

''' <summary>Start (database, user and colours, main window) and exit (closed and compacted).</summary>
Public Class StartTests

    ''' <summary>
    ''' Invokes a private event handler by name, passing the application as sender, as the framework
    ''' does at start and exit.
    ''' </summary>
    Private Shared Sub RaiseAppEvent(ByVal objApp As Object, ByVal strHandler As String, ByVal objArgs As EventArgs)
        objApp.GetType().GetMethod(strHandler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(objApp, New Object() {objApp, objArgs})
    End Sub

    <Fact>
    Public Sub StartOpensTheDatabaseAndLogsInTheAdministratorThenExitCompacts()
        ' The program opens EvviRio.dat from the working directory, so a unique temporary folder
        ' is made current.
        Dim strFolder As String = Path.Combine(Path.GetTempPath(), "evvirio-start-" & Guid.NewGuid.ToString("N"))
        Dim strOldDir As String = Environment.CurrentDirectory
        Directory.CreateDirectory(strFolder)
        TestDb.CreateDatabase(Path.Combine(strFolder, "EvviRio.dat"))
        Environment.CurrentDirectory = strFolder
        Try
            Dim objApp As New EvviRio.My.MyApplication()
            ' Startup with no command-line arguments connects the shared database client.
            RaiseAppEvent(objApp, "MyApplication_Startup", New StartupEventArgs(New ReadOnlyCollection(Of String)(New String() {})))
            Assert.True(G_objDbClient.IsConnect)

            Using frmMain As EvviRio.frmREG160 = EvviRio.My.MyProject.Forms.frmREG160
                frmMain.Show()
                Application.DoEvents()
                ' A database with no SAT001 row starts in Trial with user 999.
                Assert.Equal("999", G_stcUserInfo.strUserCd)
                Assert.Equal("管理者", G_stcUserInfo.strUserNm)
                Assert.Equal(ISJCAL_TYPE.Trial, G_stcUserInfo.bytISJcalType)
                ' Colours: the defaults, as no SYSTEM_COLOR row is stored.
                Assert.Equal(Color.FromArgb(255, 255, 235, 205), G_stcUserInfo.objNeedColor)
            End Using
            ' Clearing the default instance makes the next access create a new main window.
            EvviRio.My.MyProject.Forms.frmREG160 = Nothing

            ' Freed pages are what compaction gives back.
            G_objDbClient.ExecuteNonQuery("INSERT INTO BMT015 (KIND_CD, CODE, VALUE1, MEMO) VALUES ('X', '1', '" & New String("x"c, 200000) & "', NULL)")
            G_objDbClient.ExecuteNonQuery("DELETE FROM BMT015")
            Dim lngBefore As Long = New FileInfo("EvviRio.dat").Length

            RaiseAppEvent(objApp, "MyApplication_Shutdown", EventArgs.Empty)
            Assert.False(G_objDbClient.IsConnect)
            Assert.False(File.Exists("EvviRio.dat.tmp"))
            Assert.True(New FileInfo("EvviRio.dat").Length < lngBefore)
            ' Reopening the compacted file shows the data survived.
            Using objDb As New TORVAVIK.OleDb.OleDbClient("EvviRio.dat", "")
                Assert.Equal("999", objDb.ExecuteScalar("SELECT USER_CD FROM BMT001"))
            End Using
        Finally
            ' Runs even when an assertion fails, so later tests get their directory back.
            Environment.CurrentDirectory = strOldDir
            Directory.Delete(strFolder, True)
        End Try
    End Sub

End Class
