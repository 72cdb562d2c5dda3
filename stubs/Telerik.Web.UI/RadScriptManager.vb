' Stand-in for Telerik's RadScriptManager: a plain ASP.NET ScriptManager.
Namespace Telerik.Web.UI
    Public Class RadScriptManager
        Inherits System.Web.UI.ScriptManager
    End Class
End Namespace
