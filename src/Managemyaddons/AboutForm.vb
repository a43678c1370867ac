' Fills the About dialog on load, using localized strings and the program version from AddonHelper
' and the window title from assembly info. If Readme.txt exists in the application directory, its
' MD5 hash is compared with a fixed Base64 value. On a match the readme is shown; otherwise a
' warning is shown. Clicked links open through the shell, with a scheme added when one is missing.
Imports System.IO
Imports System.Security.Cryptography

Friend NotInheritable Class AboutForm

    Private Sub AboutForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        OkButton.Text = CStr(AddonHelper.LocalStrings("about.btnok"))

        'coming from a manifest, a title may or may not exist.
        Dim title As String
        ' An empty Title falls back to the assembly file name without its extension.
        If My.Application.Info.Title <> "" Then 'does the title tag contain content?
            title = My.Application.Info.Title
        Else
            title = Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If

        Me.Text = String.Format(AddonHelper.LocalStrings("about.title"), title)
        ProductNameLabel.Text = My.Application.Info.ProductName
        VersionLabel.Text = String.Format(AddonHelper.LocalStrings("about.version"), AddonHelper.ProgramVersion)
        CopyrightLabel.Text = CStr(AddonHelper.LocalStrings("about.copyright"))

        ' Without a readme, RtfInfo keeps whatever content it already has.
        If File.Exists(AddonModule.AppDirectory & "Readme.txt") Then
            Dim hashText As String = ""
            Dim readmeStream As New FileStream(AddonModule.AppDirectory & "Readme.txt", FileMode.Open, FileAccess.Read)
            Dim md5 As New MD5CryptoServiceProvider
            Dim hashBytes() As Byte = md5.ComputeHash(readmeStream)
            readmeStream.Close()

            ' A 16-byte MD5 digest encodes to 24 Base64 characters ending in "==", the same form
            ' as the stored value.
            hashText = Convert.ToBase64String(hashBytes)

            Dim isOriginal As Boolean
            isOriginal = "EJSqfhVWPORgVaoTMFJbhw==" = hashText Or 0
            If isOriginal Then
                RtfInfo.LoadFile(AddonModule.AppDirectory & "Readme.txt", RichTextBoxStreamType.PlainText)
            Else
                RtfInfo.Text = "Readme has been manipulated! Please re-download this software."
            End If
        End If
    End Sub

    Private Sub OkButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OkButton.Click
        Me.Close()
    End Sub


    Private Sub RtfInfo_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles RtfInfo.LinkClicked
        Dim link As String = e.LinkText
        If Not link.Contains("://") Then link = "http://" & link
        System.Diagnostics.Process.Start(link)
    End Sub

End Class
