''' <summary>
''' Parses one fixed-width record string into flag arrays and payout tables. The constructor first
''' hands the string to the JVData constructor and calls Common.CopyTo(Info). It then encodes the
''' string as Shift-JIS and reads every field with byte2long at fixed byte offsets. Each group is
''' read in order, and each group's start offset is where the previous group ends. Every array is
''' filled from index 1, so index 0 keeps its default value. The indexed properties read and write
''' those arrays directly, with Failure_Flag as the default property.
''' </summary>
Public Class JV_HR
    Inherits JVData
    'JVLink対応
    Public Property Info As JVData.RECORD_COMMON
    ''' <summary>
    ''' Holds 9 slots, and only 1 through 8 are filled. The Int64 index goes straight to the array,
    ''' so an index outside 0..8 throws IndexOutOfRangeException. The same holds for the other
    ''' indexed properties, each with its own length.
    ''' </summary>
    Private _failure_flag() As Int32
    ''' <summary>
    ''' Because this is the Default property, record(i) on a JV_HR reads or writes Failure_Flag(i).
    ''' </summary>
    Default Public Property Failure_Flag(ByVal Index As Int64) As Int32
        Get
            Return _failure_flag(Index)
        End Get
        Set(ByVal value As Int32)
            _failure_flag(Index) = value
        End Set
    End Property
    Private _special_flag() As Int32
    Public Property Special_Flag(ByVal Index As Int64) As Int32
        Get
            Return _special_flag(Index)
        End Get
        Set(ByVal value As Int32)
            _special_flag(Index) = value
        End Set
    End Property
    Private _return_flag() As Int32
    Public Property Return_Flag(ByVal Index As Int64) As Int32
        Get
            Return _return_flag(Index)
        End Get
        Set(ByVal value As Int32)
            _return_flag(Index) = value
        End Set
    End Property
    Private _return_uno() As Int32
    Public Property Return_Uno(ByVal Index As Int64) As Int32
        Get
            Return _return_uno(Index)
        End Get
        Set(ByVal value As Int32)
            _return_uno(Index) = value
        End Set
    End Property
    Private _return_waku() As Int32
    Public Property Return_Waku(ByVal Index As Int64) As Int32
        Get
            Return _return_waku(Index)
        End Get
        Set(ByVal value As Int32)
            _return_waku(Index) = value
        End Set
    End Property
    Private _return_waku2() As Int32
    Public Property Return_Waku2(ByVal Index As Int64) As Int32
        Get
            Return _return_waku2(Index)
        End Get
        Set(ByVal value As Int32)
            _return_waku2(Index) = value
        End Set
    End Property
    Private _tan() As JVData.REPAYMENT_BASE
    Public Property Tan(ByVal Index As Int64) As JVData.REPAYMENT_BASE
        Get
            Return _tan(Index)
        End Get
        Set(ByVal value As JVData.REPAYMENT_BASE)
            _tan(Index) = value
        End Set
    End Property
    Private _fuku() As JVData.REPAYMENT_BASE
    Public Property Fuku(ByVal Index As Int64) As JVData.REPAYMENT_BASE
        Get
            Return _fuku(Index)
        End Get
        Set(ByVal value As JVData.REPAYMENT_BASE)
            _fuku(Index) = value
        End Set
    End Property
    Private _waku() As JVData.REPAYMENT_BASE
    Public Property Waku(ByVal Index As Int64) As JVData.REPAYMENT_BASE
        Get
            Return _waku(Index)
        End Get
        Set(ByVal value As JVData.REPAYMENT_BASE)
            _waku(Index) = value
        End Set
    End Property
    Private _uma() As JVData.REPAYMENT_BASE
    Public Property Uma(ByVal Index As Int64) As JVData.REPAYMENT_BASE
        Get
            Return _uma(Index)
        End Get
        Set(ByVal value As JVData.REPAYMENT_BASE)
            _uma(Index) = value
        End Set
    End Property
    Private _umatan() As JVData.REPAYMENT_BASE
    Public Property Umatan(ByVal Index As Int64) As JVData.REPAYMENT_BASE
        Get
            Return _umatan(Index)
        End Get
        Set(ByVal value As JVData.REPAYMENT_BASE)
            _umatan(Index) = value
        End Set
    End Property
    Private _wide() As JVData.REPAYMENT_BASE
    Public Property Wide(ByVal Index As Int64) As JVData.REPAYMENT_BASE
        Get
            Return _wide(Index)
        End Get
        Set(ByVal value As JVData.REPAYMENT_BASE)
            _wide(Index) = value
        End Set
    End Property
    Private _sanrenpuku() As JVData.REPAYMENT_BASE
    Public Property Sanrenpuku(ByVal Index As Int64) As JVData.REPAYMENT_BASE
        Get
            Return _sanrenpuku(Index)
        End Get
        Set(ByVal value As JVData.REPAYMENT_BASE)
            _sanrenpuku(Index) = value
        End Set
    End Property
    Private _sanrentan() As JVData.REPAYMENT_BASE
    Public Property Sanrentan(ByVal Index As Int64) As JVData.REPAYMENT_BASE
        Get
            Return _sanrentan(Index)
        End Get
        Set(ByVal value As JVData.REPAYMENT_BASE)
            _sanrentan(Index) = value
        End Set
    End Property

    ''' <summary>
    ''' MyBase.New(Value) must run first, and CopyTo runs before any field here is parsed. So the
    ''' later writes to _Info.Tou and tou2 are not overwritten by CopyTo.
    ''' </summary>
    Public Sub New(ByVal Value As String)
        MyBase.New(Value)
        Common.CopyTo(Info)

        ' Offsets below count bytes of the Shift-JIS encoding, not characters, so a double-byte
        ' character takes two positions.
        Dim byteData() As Byte = System.Text.Encoding.GetEncoding("Shift-JIS").GetBytes(Value)
        Dim loopIdx As Int64
        Dim startIdx As Int64
        ' Each array is allocated one slot longer than the number of entries read, because the
        ' loops fill indexes 1 through N-1. For example, _return_uno has length 29 and receives 28
        ' values at indexes 1..28.
        Me._failure_flag = New Int32(9 - 1) {}
        Me._special_flag = New Int32(9 - 1) {}
        Me._return_flag = New Int32(9 - 1) {}
        Me._return_uno = New Int32(29 - 1) {}
        Me._return_waku = New Int32(9 - 1) {}
        Me._return_waku2 = New Int32(9 - 1) {}
        Me._tan = New JVData.REPAYMENT_BASE(4 - 1) {}
        Me._fuku = New JVData.REPAYMENT_BASE(6 - 1) {}
        Me._waku = New JVData.REPAYMENT_BASE(4 - 1) {}
        Me._uma = New JVData.REPAYMENT_BASE(4 - 1) {}
        Me._umatan = New JVData.REPAYMENT_BASE(7 - 1) {}
        Me._wide = New JVData.REPAYMENT_BASE(8 - 1) {}
        Me._sanrenpuku = New JVData.REPAYMENT_BASE(4 - 1) {}
        Me._sanrentan = New JVData.REPAYMENT_BASE(7 - 1) {}
        ' These two 2-byte numbers at offsets 28 and 30 go into the auto-property's backing field
        ' _Info, after CopyTo has already run.
        _Info.Tou = byte2long(byteData, 28, 2)
        _Info.tou2 = byte2long(byteData, 30, 2)
        ' Eight 1-byte flags start at offset 32, and loopIdx 6 and above are shifted one byte. So
        ' flag 5 is read at 36, flag 6 at 38, and flag 8 at 40, while offset 37 is skipped. The
        ' group spans nine bytes.
        For loopIdx = 1 To 8
            startIdx = ((loopIdx - 1) + 32)
            If loopIdx >= 6 Then
                startIdx += 1
            End If
            Me._failure_flag(loopIdx) = byte2long(byteData, startIdx, 1)   '不成立フラグ
        Next
        ' Same nine-byte layout as the previous group, starting at 41. Flags are read at 41..45
        ' and 47..49, skipping 46.
        For loopIdx = 1 To 8
            startIdx = ((loopIdx - 1) + 41)
            If loopIdx >= 6 Then
                startIdx += 1
            End If
            Me._special_flag(loopIdx) = byte2long(byteData, startIdx, 1)   '特払フラグ
        Next
        ' Same layout again, starting at 50. Flags are read at 50..54 and 56..58, so the next
        ' group begins at 59.
        For loopIdx = 1 To 8
            startIdx = ((loopIdx - 1) + 50)
            If loopIdx >= 6 Then
                startIdx += 1
            End If
            Me._return_flag(loopIdx) = byte2long(byteData, startIdx, 1)   '返還フラグ
        Next
        ' Twenty-eight consecutive 1-byte values occupy offsets 59 through 86.
        For loopIdx = 1 To 28
            startIdx = ((loopIdx - 1) + 59)
            Me._return_uno(loopIdx) = byte2long(byteData, startIdx, 1)   '返還馬番
        Next
        ' Eight 1-byte values occupy offsets 87 through 94.
        For loopIdx = 1 To 8
            startIdx = ((loopIdx - 1) + 87)
            Me._return_waku(loopIdx) = byte2long(byteData, startIdx, 1)   '返還対象枠番
        Next
        ' A second set of eight 1-byte values occupies offsets 95 through 102, so the payout
        ' entries start at 103.
        For loopIdx = 1 To 8
            startIdx = ((loopIdx - 1) + 95)
            Me._return_waku2(loopIdx) = byte2long(byteData, startIdx, 1)   '返還対象枠番
        Next
        ' Each entry here is 13 bytes: a 2-byte number, a 9-byte payout and a 2-byte rank. Entry 3
        ' starts at 103 + 2*13 = 129 and ends at 141.
        For loopIdx = 1 To 3
            startIdx = ((loopIdx - 1) * 13) + 103
            Me._tan(loopIdx).uno1 = byte2long(byteData, startIdx, 2)           '馬番
            Me._tan(loopIdx).pay = byte2long(byteData, startIdx + 2, 9)       '払戻金
            Me._tan(loopIdx).ninki = byte2long(byteData, startIdx + 11, 2)     '人気
        Next
        ' Uses the same 13-byte layout as the previous group, with five entries at 142 through
        ' 206.
        For loopIdx = 1 To 5
            startIdx = ((loopIdx - 1) * 13) + 142
            Me._fuku(loopIdx).uno1 = byte2long(byteData, startIdx, 2)          '馬番
            Me._fuku(loopIdx).pay = byte2long(byteData, startIdx + 2, 9)       '払戻金
            Me._fuku(loopIdx).ninki = byte2long(byteData, startIdx + 11, 2)    '人気
        Next
        ' Keeps the 13-byte width, but splits the leading two bytes into two 1-byte numbers, uno1
        ' and uno2. Three entries cover 207 through 245.
        For loopIdx = 1 To 3
            startIdx = ((loopIdx - 1) * 13) + 207
            Me._waku(loopIdx).uno1 = byte2long(byteData, startIdx, 1)          '枠番
            Me._waku(loopIdx).uno2 = byte2long(byteData, startIdx + 1, 1)          '枠番
            Me._waku(loopIdx).pay = byte2long(byteData, startIdx + 2, 9)       '払戻金
            Me._waku(loopIdx).ninki = byte2long(byteData, startIdx + 11, 2)    '人気
        Next
        ' Entries grow to 16 bytes: two 2-byte numbers, a 9-byte payout and a 3-byte rank. Three
        ' entries cover 246 through 293.
        For loopIdx = 1 To 3
            startIdx = ((loopIdx - 1) * 16) + 246
            Me._uma(loopIdx).uno1 = byte2long(byteData, startIdx, 2)          '馬番
            Me._uma(loopIdx).uno2 = byte2long(byteData, startIdx + 2, 2)          '馬番
            Me._uma(loopIdx).pay = byte2long(byteData, startIdx + 4, 9)       '払戻金
            Me._uma(loopIdx).ninki = byte2long(byteData, startIdx + 13, 3)    '人気
        Next
        ' Seven 16-byte entries cover 294 through 405. The next loop starts at 454, so offsets 406
        ' through 453 are not read by any loop here.
        For loopIdx = 1 To 7
            startIdx = ((loopIdx - 1) * 16) + 294
            Me._wide(loopIdx).uno1 = byte2long(byteData, startIdx, 2)          '馬番
            Me._wide(loopIdx).uno2 = byte2long(byteData, startIdx + 2, 2)          '馬番
            Me._wide(loopIdx).pay = byte2long(byteData, startIdx + 4, 9)       '払戻金
            Me._wide(loopIdx).ninki = byte2long(byteData, startIdx + 13, 3)    '人気
        Next
        ' Umatan is parsed after Wide because of where its bytes lie: six 16-byte entries at 454
        ' through 549.
        For loopIdx = 1 To 6
            startIdx = ((loopIdx - 1) * 16) + 454
            Me._umatan(loopIdx).uno1 = byte2long(byteData, startIdx, 2)          '馬番
            Me._umatan(loopIdx).uno2 = byte2long(byteData, startIdx + 2, 2)          '馬番
            Me._umatan(loopIdx).pay = byte2long(byteData, startIdx + 4, 9)       '払戻金
            Me._umatan(loopIdx).ninki = byte2long(byteData, startIdx + 13, 3)    '人気
        Next
        '3連複
        For loopIdx = 1 To 3
            ' Entries are 18 bytes: three 2-byte numbers at +0, +2 and +4, a 9-byte payout at +6,
            ' and a 3-byte rank at +15. Three entries cover 550 through 603.
            startIdx = ((loopIdx - 1) * 18) + 550
            Me._sanrenpuku(loopIdx).uno1 = byte2long(byteData, startIdx, 2)    '馬番
            Me._sanrenpuku(loopIdx).uno2 = byte2long(byteData, startIdx + 2, 2)    '馬番
            Me._sanrenpuku(loopIdx).uno3 = byte2long(byteData, startIdx + 4, 2)    '馬番
            Me._sanrenpuku(loopIdx).pay = byte2long(byteData, startIdx + 6, 9) '払戻金
            Me._sanrenpuku(loopIdx).ninki = byte2long(byteData, startIdx + 15, 3)  '人気
        Next
        '3連単
        For loopIdx = 1 To 6
            ' Entries are 19 bytes because the rank at +15 widens to 4 bytes. Six entries run from
            ' 604 to 604 + 6*19 - 1 = 717.
            startIdx = ((loopIdx - 1) * 19) + 604
            Me._sanrentan(loopIdx).uno1 = byte2long(byteData, startIdx, 2)    '馬番
            Me._sanrentan(loopIdx).uno2 = byte2long(byteData, startIdx + 2, 2)    '馬番
            Me._sanrentan(loopIdx).uno3 = byte2long(byteData, startIdx + 4, 2)    '馬番
            Me._sanrentan(loopIdx).pay = byte2long(byteData, startIdx + 6, 9) '払戻金
            Me._sanrentan(loopIdx).ninki = byte2long(byteData, startIdx + 15, 4)  '人気
        Next
    End Sub
End Class
