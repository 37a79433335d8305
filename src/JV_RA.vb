' Parses fixed-width Shift-JIS text records into two JVData subclasses. JV_DM keeps up to 18
' entries of a time and two accuracy values, and derives a rank for each entry from the times.
' JV_RA keeps a race's titles, codes, distances, prize tables, times, laps and corner texts. Each
' string constructor passes the raw text to the base class and converts it to Shift-JIS bytes so
' that offsets count bytes. It then fills its fields once through byte2long, byte2str and
' byte2date. After that the properties only read or overwrite what was stored.
Imports System.Text
Imports ManbaYh.modGlobal

''' <summary>
''' Holds up to 18 entries indexed by the entry number read from the record, not by block position.
''' Index 0 is never filled by parsing.
''' </summary>
Public Class JV_DM
    Inherits JVData
    Private _Info As JVData.RECORD_COMMON

    ''' <summary>
    ''' The three arrays are parallel, sized 0..18, and share the same index. A slot whose number
    ''' never appears in the record stays 0.
    ''' </summary>
    Private _mTime() As Integer
    Private _AccuracyP() As Integer
    Private _AccuracyM() As Integer

    ''' <summary>
    ''' Computed only in the constructor. Changing mTime later through the setter leaves these ranks
    ''' as they were.
    ''' </summary>
    Private _Mining() As Integer

    Property Info() As JVData.RECORD_COMMON
        Get
            Info = _Info
        End Get
        Set(ByVal Value As JVData.RECORD_COMMON)
            _Info = Value
        End Set
    End Property

    ''' <summary>
    ''' Default property, so obj(n) reads or writes the raw time for entry n.
    ''' </summary>
    Default Public Property mTime(ByVal Index As Long) As Integer
        Get
            mTime = _mTime(Index)
        End Get

        Set(ByVal Value As Integer)
            _mTime(Index) = Value
        End Set
    End Property

    Public Property AccuracyP(ByVal Index As Long) As Integer
        Get
            AccuracyP = _AccuracyP(Index)
        End Get

        Set(ByVal Value As Integer)
            _AccuracyP(Index) = Value
        End Set
    End Property

    Public Property AccuracyM(ByVal Index As Long) As Integer
        Get
            AccuracyM = _AccuracyM(Index)
        End Get

        Set(ByVal Value As Integer)
            _AccuracyM(Index) = Value
        End Set
    End Property

    Public ReadOnly Property Mining(ByVal Index As Long) As Integer
        Get
            Mining = _Mining(Index)
        End Get
    End Property

    ''' <summary>
    ''' Converts the raw time digits to milliseconds. The last two digits count in steps of 10 ms,
    ''' the two before them are seconds, and any leading digits are minutes. Example: 12345 gives
    ''' 45*10 + 23*1000 + 1*60000 = 83450. The value needs at least four digits, or Substring is
    ''' given a negative start.
    ''' </summary>
    Public ReadOnly Property MSecTime(ByVal Index As Long) As Long
        Get
            Dim tmp As String = _mTime(Index).ToString()
            MSecTime = CDbl(tmp.Substring(tmp.Length - 2, 2)) * 10
            MSecTime = MSecTime + (CDbl(tmp.Substring(tmp.Length - 4, 2)) * 1000)
            ' With exactly four digits there is no minutes part. For example, 2345 gives 450 +
            ' 23000 = 23450.
            If tmp.Length >= 5 Then
                MSecTime = MSecTime + (CDbl(tmp.Substring(0, tmp.Length - 4)) * 60 * 1000)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Both arguments are 1-based positions in the ascending list of nonzero times, not entry
    ''' numbers. Tied times stay as separate positions here, unlike Mining. Example: sorted times of
    ''' 83450, 83500 and 84000 with UpperNo 1 and DownerNo 3 give 550.
    ''' </summary>
    Public ReadOnly Property SubtractMSec(ByVal UpperNo As Long, ByVal DownerNo As Long) As Integer
        Get
            Dim li As New ArrayList
            For i As Long = 0 To _mTime.Length - 1
                If _mTime(i) <> 0 Then
                    li.Add(MSecTime(i))
                End If
            Next
            ' Sorting puts the fastest time at position 1. Zero slots were left out, so the list
            ' length equals the number of entries that have a time.
            li.Sort()
            Return li(DownerNo - 1) - li(UpperNo - 1)
        End Get
    End Property

    ''' <summary>
    ''' CyakuNo is used as a 1-based position in the sorted nonzero times, not as the array index
    ''' that mTime takes. Position 1 returns the smallest converted time.
    ''' </summary>
    Public ReadOnly Property MSecTimeByCyakuNo(ByVal CyakuNo As Long) As Integer
        Get
            Dim li As New ArrayList
            For i As Long = 0 To _mTime.Length - 1
                If _mTime(i) <> 0 Then
                    li.Add(MSecTime(i))
                End If
            Next
            li.Sort()
            Return li(CyakuNo - 1)
        End Get
    End Property

    ''' <summary>
    ''' Runs the base constructor first with the same raw string, then hands Info to Common.CopyTo
    ''' before parsing the entry blocks.
    ''' </summary>
    Public Sub New(ByVal Value As String)
        MyBase.New(Value)

        Call Common.CopyTo(Info)
        ' Offsets below are byte positions in the Shift-JIS form. Double-byte characters earlier
        ' in the text would shift character positions but not byte positions.
        Dim ByteValue() As Byte = System.Text.Encoding.GetEncoding("Shift-JIS").GetBytes(Value)
        ReDim _mTime(18)
        ReDim _AccuracyP(18)
        ReDim _AccuracyM(18)
        For i As Long = 1 To 18
            ' Each block is 15 bytes, split as 2 for the entry number, 5 for the time and 4 each
            ' for the two accuracy values. Block 1 starts at 32, block 2 at 47 and block 18 at
            ' 287.
            Dim p As Long = (i - 1) * 15 + 32
            Dim CyakuNo As Long = byte2long(ByteValue, p, 2)

            ' A block whose entry number is 0 is skipped, so its slot keeps zeros and is later
            ' ignored by the rank and millisecond lookups.
            If CyakuNo > 0 Then
                _mTime(CyakuNo) = byte2long(ByteValue, p + 2, 5)
                _AccuracyP(CyakuNo) = byte2long(ByteValue, p + 7, 4)
                _AccuracyM(CyakuNo) = byte2long(ByteValue, p + 11, 4)
            End If
        Next

        ReDim _Mining(18)
        For i As Long = 0 To _mTime.Length - 1
            Dim Kei As Long = 0
            ' Counts the nonzero times strictly smaller than entry i, so tied times share a rank.
            ' Example: times of 12345, 12350 and 12345 in slots 1 to 3 get ranks 1, 3 and 1.
            For j As Long = 0 To _mTime.Length - 1
                If _mTime(i) > _mTime(j) And _mTime(j) <> 0 Then
                    Kei = Kei + 1
                End If
            Next
            ' Entries without a time, including slot 0, keep rank 0 instead of getting rank 1.
            If _mTime(i) <> 0 Then
                _Mining(i) = Kei + 1
            End If
        Next
    End Sub

End Class

''' <summary>
''' Race record parsed from one fixed-width string. Every indexed array is 1-based, and slot 0 is
''' left unused.
''' </summary>
Public Class JV_RA
    Inherits JVData
    Private _Info As JVData.RECORD_COMMON
    Private _Title() As String
    Private _Number As Integer
    Private _Grade As String
    Private _p_Grade As String
    Private _Race_code As Integer
    Private _Race_mark As String
    Private _Race_weight As Integer
    Private _mClass() As Integer
    Private _jyoken As String
    Private _dis As Integer
    Private _p_dis As Integer
    Private _truck As Integer
    Private _p_truck As Integer
    Private _cor_type As String

    Private _prize() As Integer

    Private _p_prize() As Integer

    Private _co_prize() As Integer
    Private _pco_prize() As Integer

    ''' <summary>
    ''' Both times come from byte2date in its Time mode and are stored as DateTime values.
    ''' </summary>
    Private _mTime As System.DateTime
    Private _p_mTime As System.DateTime
    Private _Tou As Integer
    Private _m_tou() As Integer
    Private _weather As Integer
    Private _baba() As Integer
    Private _lap() As Integer
    Private _mile_time As Integer
    Private _furon_first() As Integer
    Private _furon_last() As Integer
    Private _no_corner() As Integer
    Private _ro_corner() As Integer
    Private _corner() As String
    Private _record As Integer

    Property Info() As JVData.RECORD_COMMON
        Get
            Info = _Info
        End Get
        Set(ByVal Value As JVData.RECORD_COMMON)
            _Info = Value
        End Set
    End Property

    Default Public Property Title(ByVal Index As Integer) As String
        Get
            Title = _Title(Index)
        End Get
        Set(ByVal Value As String)
            _Title(Index) = Value
        End Set
    End Property

    Public Property Number() As Integer
        Get
            Number = _Number
        End Get
        Set(ByVal Value As Integer)
            _Number = Value
        End Set
    End Property
    Public Property Grade() As String
        Get
            Grade = _Grade
        End Get
        Set(ByVal Value As String)
            _Grade = Value
        End Set
    End Property
    Public Property p_Grade() As String
        Get
            p_Grade = _p_Grade
        End Get
        Set(ByVal Value As String)
            _p_Grade = Value
        End Set
    End Property
    Public Property Race_code() As Integer
        Get
            Race_code = _Race_code
        End Get
        Set(ByVal Value As Integer)
            _Race_code = Value
        End Set
    End Property

    Public Property Race_mark() As String
        Get
            Race_mark = _Race_mark
        End Get
        Set(ByVal Value As String)
            _Race_mark = Value
        End Set
    End Property

    Public Property Race_weight() As Integer
        Get
            Race_weight = _Race_weight
        End Get
        Set(ByVal Value As Integer)
            _Race_weight = Value
        End Set
    End Property

    Public Property mClass(ByVal Index As Long) As Integer
        Get
            mClass = _mClass(Index)
        End Get
        Set(ByVal Value As Integer)
            _mClass(Index) = Value
        End Set
    End Property

    Public Property Jyoken() As String
        Get
            Jyoken = _jyoken
        End Get
        Set(ByVal Value As String)
            _jyoken = Value
        End Set
    End Property
    Public Property Dis() As Integer
        Get
            Dis = _dis
        End Get
        Set(ByVal Value As Integer)
            _dis = Value
        End Set
    End Property
    Public Property p_Dis() As Integer
        Get
            p_Dis = _p_dis
        End Get
        Set(ByVal Value As Integer)
            _p_dis = Value
        End Set
    End Property
    Public Property Truck() As Integer
        Get
            Truck = _truck
        End Get
        Set(ByVal Value As Integer)
            _truck = Value
        End Set
    End Property
    Public Property p_truck() As Integer
        Get
            p_truck = _p_truck
        End Get
        Set(ByVal Value As Integer)
            _p_truck = Value
        End Set
    End Property
    Public Property cor_type() As String
        Get
            cor_type = _cor_type
        End Get
        Set(ByVal Value As String)
            _cor_type = Value
        End Set
    End Property

    Public Property Prize(ByVal Index As Long) As Integer
        Get
            Prize = _prize(Index)
        End Get
        Set(ByVal value As Integer)
            _prize(Index) = value
        End Set
    End Property

    Public Property p_Prize(ByVal Index As Long) As Integer
        Get
            p_Prize = _p_prize(Index)
        End Get
        Set(ByVal value As Integer)
            _p_prize(Index) = value
        End Set
    End Property

    Public Property co_Prize(ByVal Index As Long) As Integer
        Get
            co_Prize = _co_prize(Index)
        End Get
        Set(ByVal value As Integer)
            _co_prize(Index) = value
        End Set
    End Property

    Public Property pco_Prize(ByVal Index As Long) As Integer
        Get
            pco_Prize = _pco_prize(Index)
        End Get
        Set(ByVal value As Integer)
            _pco_prize(Index) = value
        End Set
    End Property

    Public Property mTime() As System.DateTime
        Get
            mTime = _mTime
        End Get
        Set(ByVal Value As System.DateTime)
            _mTime = Value
        End Set
    End Property

    Public Property p_mTime() As System.DateTime
        Get
            p_mTime = _p_mTime
        End Get
        Set(ByVal Value As System.DateTime)
            _p_mTime = Value
        End Set
    End Property
    Public Property Tou() As Integer
        Get
            Tou = _Tou
        End Get
        Set(ByVal Value As Integer)
            _Tou = Value
        End Set
    End Property

    Public Property m_Tou(ByVal Index As Long) As Integer
        Get
            m_Tou = _m_tou(Index)
        End Get
        Set(ByVal value As Integer)
            _m_tou(Index) = value
        End Set
    End Property

    Public Property weather() As Integer
        Get
            weather = _weather
        End Get
        Set(ByVal Value As Integer)
            _weather = Value
        End Set
    End Property

    Public Property baba(ByVal Index As Long) As Integer
        Get
            baba = _baba(Index)
        End Get
        Set(ByVal value As Integer)
            _baba(Index) = value
        End Set
    End Property

    Public Property Lap(ByVal Index As Long) As Integer
        Get
            Lap = _lap(Index)
        End Get
        Set(ByVal value As Integer)
            _lap(Index) = value
        End Set
    End Property

    Public Property Mile_time() As Integer
        Get
            Mile_time = _mile_time
        End Get
        Set(ByVal Value As Integer)
            _mile_time = Value
        End Set
    End Property

    Public Property Furon_First(ByVal Index As Long) As Integer
        Get
            Furon_First = _furon_first(Index)
        End Get
        Set(ByVal value As Integer)
            _furon_first(Index) = value
        End Set
    End Property

    Public Property Furon_Last(ByVal Index As Long) As Integer
        Get
            Furon_Last = _furon_last(Index)
        End Get
        Set(ByVal value As Integer)
            _furon_last(Index) = value
        End Set
    End Property

    Public Property NO_Corner(ByVal Index As Long) As Integer
        Get
            NO_Corner = _no_corner(Index)
        End Get
        Set(ByVal value As Integer)
            _no_corner(Index) = value
        End Set
    End Property

    Public Property ro_corner(ByVal Index As Long) As Integer
        Get
            ro_corner = _ro_corner(Index)
        End Get
        Set(ByVal value As Integer)
            _ro_corner(Index) = value
        End Set
    End Property

    Public Property Corner(ByVal Index As Long) As String
        Get
            Corner = _corner(Index)
        End Get
        Set(ByVal value As String)
            _corner(Index) = value
        End Set
    End Property

    Public Property record() As Integer
        Get
            record = _record
        End Get
        Set(ByVal Value As Integer)
            _record = Value
        End Set
    End Property

    ''' <summary>
    ''' Leaves every array unallocated, so each indexed property throws until the string constructor
    ''' has been used or the fields are set another way.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(ByVal Value As String)
        MyBase.New(Value)

        Call Common.CopyTo(Info)
        Dim ByteValue() As Byte = System.Text.Encoding.GetEncoding("Shift-JIS").GetBytes(Value)
        Dim i As Long
        Dim p As Long

        ' Each upper bound equals the number of values read into that array. For example, _lap(25)
        ' holds 25 laps in slots 1..25.
        ReDim _Title(9)
        ReDim _prize(7)
        ReDim _p_prize(5)
        ReDim _co_prize(5)
        ReDim _pco_prize(3)
        ReDim _mClass(5)
        ReDim _m_tou(2)
        ReDim _baba(2)
        ReDim _lap(25)
        ReDim _furon_first(2)
        ReDim _furon_last(2)
        ReDim _no_corner(4)
        ReDim _ro_corner(4)
        ReDim _corner(4)
        ' Fields sit back to back. Title 1 covers 60 bytes from 33, so Title 2 starts at 93, and
        ' so on through Title 9 at 605.
        _Title(1) = byte2str(ByteValue, 33, 60)
        _Title(2) = byte2str(ByteValue, 93, 60)
        _Title(3) = byte2str(ByteValue, 153, 60)
        _Title(4) = byte2str(ByteValue, 213, 120)
        _Title(5) = byte2str(ByteValue, 333, 120)
        _Title(6) = byte2str(ByteValue, 453, 120)
        _Title(7) = byte2str(ByteValue, 573, 20)
        _Title(8) = byte2str(ByteValue, 593, 12)
        _Title(9) = byte2str(ByteValue, 605, 6)
        _Number = byte2long(ByteValue, 612, 3)
        _Grade = byte2str(ByteValue, 615, 1)
        _p_Grade = byte2str(ByteValue, 616, 1)
        _Race_code = byte2long(ByteValue, 617, 2)
        _Race_mark = byte2str(ByteValue, 619, 3)
        _Race_weight = byte2long(ByteValue, 622, 1)
        ' Slot 1 is read from 635, after the four 3-byte fields at 623 to 632 that fill slots 2 to
        ' 5.
        _mClass(1) = byte2long(ByteValue, 635, 3)
        _mClass(2) = byte2long(ByteValue, 623, 3)
        _mClass(3) = byte2long(ByteValue, 626, 3)
        _mClass(4) = byte2long(ByteValue, 629, 3)
        _mClass(5) = byte2long(ByteValue, 632, 3)
        _jyoken = byte2str(ByteValue, 638, 60)
        _dis = byte2long(ByteValue, 698, 4)
        _p_dis = byte2long(ByteValue, 702, 4)
        _truck = byte2long(ByteValue, 706, 2)
        _p_truck = byte2long(ByteValue, 708, 2)
        _cor_type = byte2str(ByteValue, 710, 2)


        ' The four prize tables are contiguous 8-byte fields. Seven from 714 end at 770, five from
        ' 770 end at 810, five from 810 end at 850, and three from 850 end at 874, where the times
        ' begin.
        For i = 1 To 7
            p = (i - 1) * 8 + 714
            _prize(i) = byte2long(ByteValue, p, 8)
        Next

        For i = 1 To 5
            p = (i - 1) * 8 + 770
            _p_prize(i) = byte2long(ByteValue, p, 8)
        Next

        For i = 1 To 5
            p = (i - 1) * 8 + 810
            _co_prize(i) = byte2long(ByteValue, p, 8)
        Next

        For i = 1 To 3
            p = (i - 1) * 8 + 850
            _pco_prize(i) = byte2long(ByteValue, p, 8)
        Next
        ' Each time field takes 4 bytes, since the second starts at 878 and the next field at 882.
        _mTime = byte2date(ByteValue, 874, DATE_TYPE.Time, Nothing)
        _p_mTime = byte2date(ByteValue, 878, DATE_TYPE.Time, Nothing)
        _Tou = byte2long(ByteValue, 882, 2)
        _m_tou(1) = byte2long(ByteValue, 884, 2)
        _m_tou(2) = byte2long(ByteValue, 886, 2)
        _weather = byte2long(ByteValue, 888, 1)
        _baba(1) = byte2long(ByteValue, 889, 1)
        _baba(2) = byte2long(ByteValue, 890, 1)
        ' Twenty-five 3-byte laps cover 891 to 965, so Mile_time starts right after them at 966.
        For i = 1 To 25
            p = (i - 1) * 3 + 891
            _lap(i) = byte2long(ByteValue, p, 3)
        Next
        _mile_time = byte2long(ByteValue, 966, 4)
        _furon_first(1) = byte2long(ByteValue, 970, 3)
        _furon_first(2) = byte2long(ByteValue, 973, 3)
        _furon_last(1) = byte2long(ByteValue, 976, 3)
        _furon_last(2) = byte2long(ByteValue, 979, 3)
        ' Each corner block is 72 bytes, split as 1 byte, 1 byte and 70 characters of text. Blocks
        ' start at 982, 1054, 1126 and 1198, and the last one ends at 1270.
        For i = 1 To 4
            p = (i - 1) * 72 + 982
            _no_corner(i) = byte2long(ByteValue, p, 1)
            _ro_corner(i) = byte2long(ByteValue, p + 1, 1)
            _corner(i) = byte2str(ByteValue, p + 2, 70)
        Next
        ' Last field read. It starts where the fourth corner block ends.
        _record = byte2long(ByteValue, 1270, 1)
    End Sub

    Public Overrides Function GetData() As String
    End Function

End Class
