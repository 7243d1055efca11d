Public Class CommonOperateClass

    '工程名称：getAddDate(ByVal myDate As DateTime, ByVal DateType As Integer) as String
    '参数：myDate-已知时间 DateType-日期类型 （1-返回相隔天数 2-返回相隔小时数 4-返回相隔分钟数 5-返回相隔秒数）
    '作用：返回从已知时间到现在相隔的整数单位，带单位文字
    Public Shared Function getAddDate(ByVal myDate As DateTime, ByVal DateType As Integer) As String
        Select Case DateType
            Case 1
                Return DateDiff(DateInterval.Day, myDate, Now) & "天"
            Case 2
                Return DateDiff(DateInterval.Hour, myDate, Now) & "小时"
            Case 4
                Return DateDiff(DateInterval.Minute, myDate, Now) & "分钟"
            Case 5
                Return DateDiff(DateInterval.Second, myDate, Now) & "秒"
        End Select
        Return ""
    End Function

End Class
