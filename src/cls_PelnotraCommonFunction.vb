''' <summary>共通関数</summary>
Public Class cls_PelnotraCommonFunction

    ''' <summary>ラベルの角を丸める</summary>
    ''' <param name="lbl">対象のラベル</param>
    Public Sub SetRegionToLabel(ByVal lbl As Label)
        Const intDiameter As Integer = 10  ''角の直径
        Using path As New Drawing2D.GraphicsPath
            ' Angles run clockwise from the x axis, so the arcs take the corners in turn from
            ' top-left, and the path joins each to the next with a straight edge; on a 100×30
            ' label the right arcs start at x = 90.
            path.AddArc(0, 0, intDiameter, intDiameter, 180, 90)
            path.AddArc(lbl.Width - intDiameter, 0, intDiameter, intDiameter, 270, 90)
            path.AddArc(lbl.Width - intDiameter, lbl.Height - intDiameter, intDiameter, intDiameter, 0, 90)
            path.AddArc(0, lbl.Height - intDiameter, intDiameter, intDiameter, 90, 90)
            path.CloseFigure()
            lbl.Region = New Region(path)
        End Using
    End Sub

    ''' <summary>データベースに接続する</summary>
    ''' <param name="dc">接続するコネクション</param>
    ''' <param name="strConnectionString">接続文字列</param>
    ''' <returns>接続できた場合はTrue、できなかった場合はFalse</returns>
    Public Function ConnectDatabase(ByVal dc As SqlClient.SqlConnection, ByVal strConnectionString As String) As Boolean
        Try
            dc.ConnectionString = strConnectionString
            dc.Open()
            Return True
        Catch ex As Exception
            ' Any failure, whether a bad connection string or an unreachable server, gives False
            ' and the exception is dropped.
            Return False
        End Try
    End Function

    ''' <summary>値を数値に変換する</summary>
    ''' <param name="value">変換する値</param>
    ''' <returns>Valと同じ数値、Nothing・DBNull・空文字の場合は0</returns>
    Public Function ValEx(ByVal value As Object) As Double
        If value Is Nothing OrElse IsDBNull(value) Then Return 0
        ' Val reads only the leading number, so "12abc" gives 12 and "abc" gives 0.
        Return Val(value.ToString)
    End Function

End Class
