''' <summary>
''' Parses a record holding a 1-byte Yobi field and three fixed-size grade entries. The constructor
''' runs the JVData constructor and calls Common.CopyTo(Info), then encodes the string as Shift-JIS
''' and reads fields with byte2long and byte2str at fixed byte offsets. Grd is the default property
''' over the three parsed entries.
''' </summary>
Public Class JV_YS
    Inherits JVData


    'JVLink対応
    Public Property Info As JVData.RECORD_COMMON

    Default Public Property Grd(ByVal Index As Int64) As JVData.GRADE_BASE
        Get
            ' Valid indexes are 0 through 2, because _Grd is filled from index 0.
            Return _Grd(CType(Index, Integer))
        End Get
        Set(ByVal Value As JVData.GRADE_BASE)
            _Grd(CType(Index, Integer)) = Value
        End Set
    End Property

    Private _Yobi As String
    Public Property Yobi() As String
        Get
            Return _Yobi
        End Get
        Set(ByVal Value As String)
            _Yobi = Value
        End Set
    End Property


    ''' <summary>
    ''' Unlike the arrays in JV_HR, this array is zero-based with no unused slot.
    ''' </summary>
    Private _Grd() As JVData.GRADE_BASE


    Public Sub New(ByVal Value As String)
        MyBase.new(Value)

        Common.CopyTo(Info)

        Dim byteData() As Byte = System.Text.Encoding.GetEncoding("Shift-JIS").GetBytes(Value)

        Dim startI As Int64
        Dim startIdx As Int64

        ' The 1-byte field at offset 26 is read as a number and stored as its string form.
        Me._Yobi = CStr(byte2long(byteData, 26, 1))
        Me._Grd = New JVData.GRADE_BASE(3 - 1) {}
        For startI = 0 To 2
            ' Each entry is 118 bytes, so the entries start at 27, 145 and 263, and the last one
            ' ends at 380. The final 2-byte field at +116 exactly fills the 118 bytes.
            startIdx = (startI * 118) + 27

            Me._Grd(startI).toku_no = byte2long(byteData, startIdx, 4)                '特別競走番号
            Me._Grd(startI).szTitle = byte2str(byteData, startIdx + 4, 60)            '競走名本題
            Me._Grd(startI).szTitle10 = byte2str(byteData, startIdx + 64, 20)         '競走名略称10
            Me._Grd(startI).szTitle6 = byte2str(byteData, startIdx + 84, 12)          '競走名略称6
            Me._Grd(startI).szTitle3 = byte2str(byteData, startIdx + 96, 6)           '競走名略称3
            Me._Grd(startI).no = byte2long(byteData, startIdx + 102, 3)                '重賞回次[第N回]
            Me._Grd(startI).grade = byte2str(byteData, startIdx + 105, 1)                'グレードコード
            Me._Grd(startI).race_code = byte2long(byteData, startIdx + 106, 2)       '競走種別コード
            Me._Grd(startI).race_mark = byte2str(byteData, startIdx + 108, 3)        '競走記号
            Me._Grd(startI).weight_code = byte2long(byteData, startIdx + 111, 1)     '重量種別コード
            Me._Grd(startI).dis = byte2long(byteData, startIdx + 112, 4)               '距離
            Me._Grd(startI).truck = byte2long(byteData, startIdx + 116, 2)           'トラックコード
        Next

    End Sub


    Public Overrides Function GetData() As String

    End Function

End Class
