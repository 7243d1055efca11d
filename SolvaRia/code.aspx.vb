' Serves a PNG showing a random five-character code of digits and capital letters. Page_Load
' generates the code with RndNum and stores it in session under VNum, so each request replaces the
' previous code. ValidateCode then draws the code and writes the image as the whole response.
Imports System.Web.UI.Page
Imports System.Drawing

Public Class codeGif
    Inherits System.Web.UI.Page

#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    '注意: 以下占位符声明是 Web 窗体设计器所必需的。
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '不要使用代码编辑器修改它。
        InitializeComponent()
    End Sub

#End Region

    '作用：随机的生成一个字符串含数字，写入Session以便与用户的输入进行对比
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim sValidateCode As String
        sValidateCode = RndNum(5)
        Session("VNum") = sValidateCode
        ValidateCode(sValidateCode)

    End Sub

    Public Sub ValidateCode(ByVal VNum)

        Dim vRect As Integer    '显示验证码的长度
        Dim vBitmap As Bitmap   '画布容器
        Dim vGraph As Graphics  '画布
        ' Width allows 12 pixels per character, so a five-character code gives a 60 by 20 bitmap.
        vRect = Len(VNum) * 12
        vBitmap = New Bitmap(vRect, 20)
        vGraph = Graphics.FromImage(vBitmap)

        Using vFont As New Font("Arial", 10), vBrush As New SolidBrush(Color.Blue)
            vGraph.DrawString(VNum, vFont, vBrush, 3, 3)
        End Using

        '***************** 设置返回的文档类型为图象/PNG
        Dim mstream As System.IO.MemoryStream = New System.IO.MemoryStream
        vBitmap.Save(mstream, System.Drawing.Imaging.ImageFormat.Png)
        ' Anything already buffered is cleared, so the response carries only the image bytes.
        Response.ClearContent()
        Response.ContentType = "image/Png"
        Response.BinaryWrite(mstream.ToArray)

        '***************** 释放不再使用的变量
        vGraph.Dispose()
        vBitmap.Dispose()
        ' Response.End stops the request here, so nothing runs after this call.
        Response.End()
    End Sub

    '根据传入的长度生成随机数
    '比如RndNum(5)表示生成5位随机数
    Public Function RndNum(ByVal VcodeNum)
        Dim i As Byte
        Dim strChars As String
        Dim aryChars() As String
        strChars = "0,1,2,3,4,5,6,7,8,9,A,B,C,D,E,F,G,H,I,J,K,L,M,N,O,P,Q,R,S,T,U,V,W,X,Y,Z"
        aryChars = Split(strChars, ",")
        Dim tmpValue As String = ""
        Dim rng As New System.Security.Cryptography.RNGCryptoServiceProvider
        Dim buf(3) As Byte
        For i = 1 To VcodeNum
            rng.GetBytes(buf)
            ' Four random bytes, read as an unsigned integer and reduced modulo 36, pick one of
            ' the 36 symbols; for example, 100 gives index 28, the letter S.
            tmpValue = tmpValue & aryChars(CInt(BitConverter.ToUInt32(buf, 0) Mod 36UI))
        Next
        Return tmpValue
    End Function

End Class
