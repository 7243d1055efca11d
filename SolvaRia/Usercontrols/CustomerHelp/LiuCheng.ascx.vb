''' <summary>
''' Adds no members or behaviour to UserControl; it works as its base class.
''' </summary>
Public Class LiuCheng
    Inherits System.Web.UI.UserControl
End Class
