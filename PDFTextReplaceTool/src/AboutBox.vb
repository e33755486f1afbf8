' Fills an About dialog's labels when it loads, using assembly info for the title and version and
' AppValidator for the registered user and serial number. Its two link labels open either a modal
' license dialog or a web page.
Imports System.IO
Imports System.Diagnostics
Public NotInheritable Class AboutBox

    Private Sub AboutBox_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '' Set the title of the form.
        Dim applicationTitle As String

        ' An empty Title attribute falls back to the assembly name with its last dotted part
        ' dropped, so "Tool.Main" becomes "Tool".
        If My.Application.Info.Title <> "" Then
            applicationTitle = My.Application.Info.Title
        Else
            applicationTitle = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        Me.Text = "About " & applicationTitle

        ' Initialize all of the text displayed on the About Box.

        LabelVersion.Text = "Version:" & My.Application.Info.Version.ToString()
        LabelProductName.Text = "PDF Text Replacement Tool"
        LabelCopyright.Text = "Copyright: Peter Walsh (C) 2008-2009"
        LinkLabel2.Text = "www.textswap.example"
        ' Both values come from AppValidator's shared members and are shown unchanged.
        RegisterdTo.Text = AppValidator.UserName
        MySerialNumber.Text = AppValidator.AppSerialNumberAsString
    End Sub
    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub
    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)

    End Sub

    Private Sub LinkLabel1_LinkClicked_1(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' ShowDialog blocks until the license form closes.
        LicenseForm.ShowDialog()

    End Sub

    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        ' Process.Start hands the address to the shell, which opens it in the default browser.
        Process.Start("http://www.textswap.example/?ref=app")
    End Sub

End Class
