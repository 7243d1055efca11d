''' <summary>
''' Adds no members or behaviour to UserControl; it works as its base class.
''' </summary>
Public Class HostHelp
    Inherits System.Web.UI.UserControl
End Class
