Imports System.Windows.Forms

Public Class RegisterForm

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub RegisterForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MySerialNumber.Text = Declarations.AppValidator.AppSerialNumberAsString()
    End Sub

    ''' <summary>
    ''' Both text boxes raise this handler, yet only the key decides the button state. An empty name
    ''' is caught later, in ActivateIt_Click.
    ''' </summary>
    Private Sub LicenseKey_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LicenseKey.TextChanged, RegName.TextChanged
        If Declarations.AppValidator.isLicenseKey(LicenseKey.Text) Then
            ActivateIt.Enabled = True
        Else
            ActivateIt.Enabled = False
        End If
    End Sub

    Private Sub ActivateIt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ActivateIt.Click
        ' Dashes are stripped, so a key typed in dashed groups is checked as one run of
        ' characters. The stored key stays assigned even when the name check below exits early.
        Declarations.AppValidator.AppLicenseKey = Replace(LicenseKey.Text, "-", vbNullString)
        Declarations.AppValidator.CheckMe()
        ' cpass is read only after CheckMe has run on the newly assigned key.
        If Declarations.AppValidator.cpass Then
            If RegName.Text = vbNullString Then MsgBox("Plase type your name.", MsgBoxStyle.Exclamation) : Exit Sub
            MsgBox("Thank you for purchasing our product.", MsgBoxStyle.Information)
            Declarations.AppValidator.UserName = RegName.Text
            ' These lines hide the purchase and key-entry items on TextReplacer's default
            ' instance.
            TextReplacer.ToolStripButton2.Visible = False
            TextReplacer.ToolStripMenuItem2.Visible = False
            TextReplacer.EnterLicenseKeyToolStripMenuItem.Visible = False
            TextReplacer.BuyNowToolStripMenuItem.Visible = False
            TextReplacer.ToolStripSeparator2.Visible = False
            Me.Close()
            Exit Sub
        Else
            MsgBox("Wrong License Key.", MsgBoxStyle.Critical)
            ' The button stays disabled until either text box changes and the key passes
            ' isLicenseKey again.
            ActivateIt.Enabled = False

        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The serial number is appended unencoded as an extra order field, and the page opens by
        ' passing the address to explorer.
        Dim url As String = "https://secure.shareit.com/shareit/checkout.html?PRODUCT[PRODUCT_ID]=1" & _
        "&HADD[PRODUCT_ID][ADDITIONAL1]=" & Declarations.AppValidator.AppSerialNumberAsString() & _
        "&languageid=1" & _
        "&stylefrom=PRODUCT_ID" & _
        "&nolselection=1" & _
        "&oplayout=EU"
        Shell("explorer """ & url & """", AppWinStyle.MinimizedFocus)

    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        ' Opens a fixed web address through explorer, the same way the checkout button does.
        Shell("explorer ""http://www.vendor-site.example""", AppWinStyle.MinimizedFocus)
    End Sub

End Class
