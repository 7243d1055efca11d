''' <summary>
''' Adds no members or behaviour to UserControl; it works as its base class.
''' </summary>
Public Class CaiWu
    Inherits System.Web.UI.UserControl
End Class
