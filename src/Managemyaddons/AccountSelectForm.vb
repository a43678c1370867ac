''' <summary>
''' Sets the form's localized text when it loads. Each caption comes from AddonHelper.LocalStrings
''' by a "selaccount." key: the window title, the hint and account labels, the use-every-time
''' checkbox, and the OK and cancel buttons.
''' </summary>
Friend Class AccountSelectForm

    Private Sub AccountSelectForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = AddonHelper.LocalStrings("selaccount.title")
        HintLabel.Text = AddonHelper.LocalStrings("selaccount.hint")
        AccountLabel.Text = AddonHelper.LocalStrings("selaccount.account")
        UseAccountCheck.Text = AddonHelper.LocalStrings("selaccount.useeverytime")
        OkButton.Text = AddonHelper.LocalStrings("selaccount.btnok")
        DismissButton.Text = AddonHelper.LocalStrings("selaccount.btncancel")
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub
End Class
