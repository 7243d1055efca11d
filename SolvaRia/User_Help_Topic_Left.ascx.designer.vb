Option Strict On
Option Explicit On


Partial Public Class User_Help_Topic_Left
End Class
