Partial Public Class loggedoutpopup
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Read once and copied into all three labels, so every brand mention on the page shows the
        ' same value.
        Dim brandingName As String = ConfigurationManager.AppSettings("BrandingName")
        BrandingLabel1.Text = brandingName
        BrandingLabel2.Text = brandingName
        BrandingLabel3.Text = brandingName
    End Sub

    Protected Sub LoginButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LoginButton.Click
        ' Adds a call to LogBackIn that runs when the posted-back page loads in the browser; the
        ' key keeps it from being added twice.
        ScriptManager.RegisterStartupScript(Me, Me.GetType(), "LogBackIn", "LogBackIn();", True)
    End Sub
End Class
