' Stand-in for Telerik's RadAjaxPanel: a plain ASP.NET Panel, so its postbacks are full ones.
Namespace Telerik.Web.UI
    Public Class RadAjaxPanel
        Inherits System.Web.UI.WebControls.Panel
    End Class
End Namespace
