' Shows modem_on.png or modem_off.png from the tellatra folder under common application data in a
' picture box, on the form's UI thread. Errors are shown in a message box.
Imports System.Reflection
Imports System.Windows.Forms
Namespace Delegates_status.status_connect
Public Module Container

    Private Delegate Sub DELappendText(ByRef Frm As Form, ByRef picture As PictureBox, ByVal status As Boolean)
    Public Sub appendText(ByRef Frm As Form, ByRef picture As PictureBox, ByVal status As Boolean)

        Try

            If Frm Is Nothing Then

                Return

            End If

            If Frm.IsDisposed Then

                Return

            End If

            If picture Is Nothing Then

                Return

            End If

            If picture.IsDisposed Then

                Return

            End If

            If Frm.InvokeRequired Then

                Dim d As New DELappendText(AddressOf appendText)
                ' Invoke waits while the call runs again on the UI thread, where InvokeRequired is
                ' False.
                Frm.Invoke(d, New Object() {Frm, picture, status})

            Else
                If status = True Then
                    ' Load reads the file at once; a missing file throws and reaches the MsgBox
                    ' below.
                    picture.Load(System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\tellatra\modem_on.png")
                Else

                    picture.Load(System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\tellatra\modem_off.png")
                End If
            End If


        Catch ex As Exception
            MsgBox(ex.Message)
            Err.Clear()


        End Try

    End Sub

End Module
End Namespace
