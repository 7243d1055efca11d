' Stand-in for the AspNetPager paging control (Wuqi.Webdiyer.AspNetPager), which no package
' registry serves: it keeps the paging figures in view state, renders the info text and one
' postback link per page, and raises PageChanged when a link is clicked.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Public Class PageChangedEventArgs
    Inherits EventArgs

    Private _newPageIndex As Integer

    Public Sub New(ByVal newPageIndex As Integer)
        _newPageIndex = newPageIndex
    End Sub

    Public ReadOnly Property NewPageIndex() As Integer
        Get
            Return _newPageIndex
        End Get
    End Property
End Class

Public Delegate Sub PageChangedEventHandler(ByVal sender As Object, ByVal e As PageChangedEventArgs)

Public Class AspNetPager
    Inherits WebControl
    Implements IPostBackEventHandler

    Public Event PageChanged As PageChangedEventHandler

    Private Function GetValue(ByVal key As String, ByVal defaultValue As Object) As Object
        If ViewState(key) Is Nothing Then Return defaultValue
        Return ViewState(key)
    End Function

    Public Property RecordCount() As Integer
        Get
            Return CInt(GetValue("RecordCount", 0))
        End Get
        Set(ByVal value As Integer)
            ViewState("RecordCount") = value
        End Set
    End Property

    Public Property PageSize() As Integer
        Get
            Return CInt(GetValue("PageSize", 10))
        End Get
        Set(ByVal value As Integer)
            ViewState("PageSize") = value
        End Set
    End Property

    Public Property CurrentPageIndex() As Integer
        Get
            ' Never past the last page: a new filter may leave fewer pages than the index kept.
            Return Math.Max(1, Math.Min(CInt(GetValue("CurrentPageIndex", 1)), PageCount))
        End Get
        Set(ByVal value As Integer)
            ViewState("CurrentPageIndex") = value
        End Set
    End Property

    Public ReadOnly Property PageCount() As Integer
        Get
            Return CInt(Math.Ceiling(RecordCount / PageSize))
        End Get
    End Property

    Public Property CustomInfoText() As String
        Get
            Return CStr(GetValue("CustomInfoText", ""))
        End Get
        Set(ByVal value As String)
            ViewState("CustomInfoText") = value
        End Set
    End Property

    ''' <summary>
    ''' Writes only the info text and a link for every page number. The real AspNetPager also shows
    ''' first, previous, next and last links by default and limits the numbered links to
    ''' NumericButtonCount.
    ''' </summary>
    Protected Overrides Sub RenderContents(ByVal writer As HtmlTextWriter)
        writer.Write(CustomInfoText)
        For i As Integer = 1 To PageCount
            writer.Write(" ")
            If i = CurrentPageIndex Then
                writer.Write(i)
            Else
                writer.Write("<a href=""" & Page.ClientScript.GetPostBackClientHyperlink(Me, i.ToString()) & """>" & i & "</a>")
            End If
        Next
    End Sub

    Public Sub RaisePostBackEvent(ByVal eventArgument As String) Implements IPostBackEventHandler.RaisePostBackEvent
        RaiseEvent PageChanged(Me, New PageChangedEventArgs(CInt(eventArgument)))
    End Sub
End Class
