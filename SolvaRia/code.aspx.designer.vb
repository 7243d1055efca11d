Option Strict On
Option Explicit On

Partial Public Class codeGif

End Class
