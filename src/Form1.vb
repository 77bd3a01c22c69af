' Lets the user switch the current user's Explorer EnableStartMenu DWORD between 1 and 0 with two
' radio buttons. On load the form reads the value and checks the matching button, and each button
' click calls ChangeStart, which writes the value, restarts Explorer and reports the outcome.
Imports System.Threading
Imports Microsoft.Win32

Public Class Form1

    Public Shared Function ChangeStart(value As String) As String

        Dim Advanced As RegistryKey

        ' The key is opened writable because SetValue needs that; if the key is missing, Advanced
        ' is Nothing and SetValue throws into the Catch.
        Advanced = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Explorer\Advanced", True)

        Try

            Advanced.SetValue("EnableStartMenu", value, RegistryValueKind.DWord)
            Thread.Sleep(300)
            ' Explorer is killed and restarted so the new value applies at once. Shell waits for
            ' the kill to end, so the restart never runs before it.
            Shell("cmd /c taskkill /f /im explorer.exe", AppWinStyle.MinimizedFocus, True)
            Thread.Sleep(300)
            Shell("cmd /c start explorer.exe", AppWinStyle.MinimizedFocus)

            MessageBox.Show("Successful!", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ex As Exception

            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return ex.Message

        Finally

            If Advanced IsNot Nothing Then Advanced.Close()

        End Try

        ' On success this returns "0", and the click handlers ignore the result.
        Return 0

    End Function

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim Advanced As RegistryKey
        Dim keyvalue As Object

        Try

            Advanced = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Explorer\Advanced")

            ' GetValue gives Nothing when the value is absent, and then neither button gets
            ' checked.
            keyvalue = Advanced.GetValue("EnableStartMenu")
            Advanced.Close()

            ' Under late binding Nothing compares as 0, so the next branch must rule out Nothing
            ' before testing for 0.
            If keyvalue = 1 Then

                RadioButton1.Checked = True

            ElseIf keyvalue IsNot Nothing AndAlso keyvalue = 0 Then
                RadioButton2.Checked = True
            End If

        Catch ex As Exception

            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

    Private Sub RadioButton1_MouseClick(sender As Object, e As EventArgs) Handles RadioButton1.MouseClick
        ChangeStart(1)
    End Sub

    Private Sub RadioButton2_MouseClick(sender As Object, e As EventArgs) Handles RadioButton2.MouseClick
        ChangeStart(0)
    End Sub
End Class
