' Stand-in for the FreeTextBox rich text editor (FreeTextBoxControls.FreeTextBox), which no
' package registry serves: a multi-line text box that keeps its Text across postbacks, with the
' two settings the article pages set.
Imports System.Web.UI.WebControls

Public Enum AutoConfigure
    None
    NoToolbars
End Enum

Public Enum BreakMode
    LineBreak
    Paragraph
End Enum

Public Class FreeTextBox
    Inherits TextBox

    Public Sub New()
        TextMode = TextBoxMode.MultiLine
    End Sub

    ' Only set by the pages; a plain text box has no toolbars or break modes to apply.
    Public Property AutoConfigure As AutoConfigure
    Public Property BreakMode As BreakMode
End Class
