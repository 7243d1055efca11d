''' <summary>
''' Adds no members or behaviour to UserControl; it works as its base class.
''' </summary>
Public Class JiaGe
    Inherits System.Web.UI.UserControl
End Class
