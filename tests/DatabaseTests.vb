''' <summary>
''' Checks that the home page shows only the ten newest notices, newest first, using notices dated
''' far enough ahead to outrank any others.
''' </summary>
<Collection("Site")>
Public Class DatabaseTests
    Private ReadOnly site As SiteFixture

    Public Sub New(ByVal site As SiteFixture)
        Me.site = site
    End Sub

    <Fact>
    Public Sub HomePageShowsTheTenNewestNotices()
        ' Dated after every other test's notices, and removed again, so the shared table may hold others.
        For i As Integer = 1 To 11
            site.Sql(String.Format("insert into SiteNote (Note_Title,Note_Content,Note_Add_Date) values ('DbNote{0:00}','text','2200-01-{0:00} 08:00:00')", i))
        Next
        Try
            Dim page As String = New WebClient(site).GetPage("Default.aspx")
            Assert.Contains("DbNote11", page)
            Assert.Contains("DbNote02", page)
            Assert.DoesNotContain("DbNote01", page)
            ' Days 11 down to 02 fill the ten places, so DbNote01, the oldest, drops off and
            ' DbNote11 comes first.
            Assert.True(page.IndexOf("DbNote11") < page.IndexOf("DbNote02"))
        Finally
            site.Sql("delete from SiteNote where Note_Title like 'DbNote%'")
        End Try
    End Sub
End Class
