''' <summary>byte2系の読取りとJV-Dataﾚｺｰﾄﾞの解析</summary>
Public Class RecordTests

    Private Shared ReadOnly SJIS As Text.Encoding = Text.Encoding.GetEncoding("Shift-JIS")

    <Fact>
    Public Sub Byte2Readers_ReadFixedWidthFields()
        Dim b() As Byte = SJIS.GetBytes("AB 0123 東京20261219X")
        Assert.Equal("0123", byte2str(b, 4, 4))
        Assert.Equal("東京", byte2str(b, 9, 4))
        ' 末尾を越える指定は空文字
        Assert.Equal("", byte2str(b, 20, 5))
        Assert.Equal(123, byte2long(b, 4, 4))
        ' 数値でない欄は0
        Assert.Equal(0, byte2long(b, 1, 2))
        Assert.Equal(#12/19/2026#, byte2date(b, 13))
        ' 日付でない欄は1899/12/30
        Assert.Equal(#12/30/1899#, byte2date(b, 1))
        Assert.Equal(171, byte2hex(b, 1, 2))
    End Sub

End Class
