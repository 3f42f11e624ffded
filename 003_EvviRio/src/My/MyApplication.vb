' Opens the shared database client when the application starts and, on shutdown, closes it and
' compacts the database file. Startup failures are shown in a message box, and the application
' ends only when no connected client exists.
Imports TORVAVIK.OleDb

Namespace My

    Partial Friend Class MyApplication

        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup

            Try

                G_objDbClient = New OleDbClient("EvviRio.dat", "<DB_PASSWORD>")
                G_stcUserInfo.Clear()

            Catch ex As Exception

                G_fncMsgBox(ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)

                ' An exception thrown after a successful connection, such as from clearing the
                ' user info, is shown but lets the application keep running.
                If G_objDbClient Is Nothing OrElse Not G_objDbClient.IsConnect Then
                    G_fncMsgBox("データベース接続に失敗しました。", MsgBoxStyle.Critical, My.Application.Info.Title)
                    End
                End If

            End Try

        End Sub

        Private Sub MyApplication_Shutdown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shutdown

            Try
                G_objDbClient.Close()
                G_objDbClient.Dispose()
                TORVAVIK.OleDb.Utility.CompactDatabase("EvviRio.dat", "<DB_PASSWORD>")

            Catch ex As Exception

                G_fncMsgBox(ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
            End Try

        End Sub

    End Class

End Namespace
