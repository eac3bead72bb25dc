' Stand-in for the Telerik UI for ASP.NET AJAX controls that the page uses; no registry serves
' the real library. The controls render their content plainly, with no AJAX.

Public Class RadScriptManager
    Inherits System.Web.UI.Control
End Class

Public Class RadAjaxPanel
    Inherits System.Web.UI.WebControls.Panel
End Class

Public Class RadCodeBlock
    Inherits System.Web.UI.Control
End Class
