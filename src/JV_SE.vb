''' <summary>
''' Decodes one horse's line of a race record from fixed-width text and exposes each field as a
''' property. The string constructor encodes the line to Shift-JIS bytes and reads every field at a
''' fixed byte offset, so offsets count bytes, not characters, and full-width names take two bytes
''' per character. Multi-value fields live in arrays used from index 1. FileName builds a per-horse
''' key from Common plus horse number and blood number. Setting any of Calc_Pre1 to Calc_Pre4
''' refreshes two Skill objects whose scores Updown compares, and CompareTo sorts entries by horse
''' number.
''' </summary>
Public Class JV_SE
    Inherits JVData
    Implements IComparable

#Region "モデル"
    Private _info As JVData.RECORD_COMMON
    Private _waku As Integer
    Private _uno As Integer
    Private _blood_id As Integer
    Private _szName As String
    Private _kigou As Integer
    Private _sex As Integer
    Private _bred As Integer
    Private _hair As Integer
    Private _age As Integer
    Private _belong As Integer
    Private _trainer_code As Integer
    Private _szTrainer As String
    Private _owner_code As Integer
    Private _szOwner As String
    Private _szUniform As String
    Private _hande As Integer
    Private _p_hande As Integer
    Private _blinker As Integer
    Private _jocky As Integer
    Private _p_jocky As Integer
    Private _szJocky As String
    Private _p_szJocky As String
    Private _minarai As Integer
    Private _p_minarai As Integer
    Private _weight As Integer
    ''' <summary>
    ''' Signed change in body weight; it stays 0 when the source slot is not numeric, because the
    ''' constructor assigns it only after an IsNumeric check.
    ''' </summary>
    Private _weight2 As Integer
    Private _errCode As Integer
    Private _cyaku As Integer
    Private _cyaku_arrival As Integer
    Private _doucyaku As Integer
    Private _doucyaku_no As Integer
    Private _mTime As Integer
    ''' <summary>
    ''' Margins, sized 0..3 by the constructor and filled at 1..3, so index 0 stays Nothing.
    ''' </summary>
    Private _cyakusa() As String
    ''' <summary>
    ''' Corner positions for corners 1 to 4 at indices 1..4; index 0 stays 0.
    ''' </summary>
    Private _pos() As Integer
    Private _tan_odds As Integer
    Private _tan_nin As Integer
    ''' <summary>
    ''' Prize amounts at indices 1 and 2; index 0 is never filled.
    ''' </summary>
    Private _prize() As Integer
    ''' <summary>
    ''' Two furlong times at indices 1 and 2; the constructor does not fill them in byte order.
    ''' </summary>
    Private _furon() As Integer
    ''' <summary>
    ''' Rival blood numbers and names are kept in two parallel arrays at indices 1..3, so
    ''' other_id(i) and other_name(i) describe the same horse.
    ''' </summary>
    Private _other_id() As Integer
    Private _other_name() As String
    Private _time_div As Integer
    Private _record As Integer
    Private _mining_code As Integer
    Private _mining As Integer
    ''' <summary>
    ''' Mining error bounds at indices 1 and 2.
    ''' </summary>
    Private _mining_accuracy() As Integer
    Private _mining_order As Integer
    Private _kyaku As Integer

    Public Property Info() As JVData.RECORD_COMMON
        Set(ByVal Value As JVData.RECORD_COMMON)
            _info = Value
        End Set
        Get
            Info = _info
        End Get
    End Property

    'Record[28] １行のテキストデータ
    'Byte[1] 枠番
    Public Property Waku() As Integer
        Set(ByVal Value As Integer)
            _waku = Value
        End Set
        Get
            Waku = _waku
        End Get
    End Property

    'Byte[2] 馬番
    Public Property UNO() As Integer
        Set(ByVal Value As Integer)
            _uno = Value
        End Set
        Get
            UNO = _uno
        End Get
    End Property

    'Byte[10] 血統登録番号
    Public Property Blood_ID() As Integer
        Set(ByVal Value As Integer)
            _blood_id = Value
        End Set
        Get
            Blood_ID = _blood_id
        End Get
    End Property

    'Byte[36] 馬名
    Public Property szName() As String
        Set(ByVal Value As String)
            _szName = Value
        End Set
        Get
            szName = _szName
        End Get
    End Property

    'Byte[2] 馬記号コード
    Public Property Kigou() As Integer
        Set(ByVal Value As Integer)
            _kigou = Value
        End Set
        Get
            Kigou = _kigou
        End Get
    End Property

    'Byte[1] 性別コード
    Public Property Sex() As Integer
        Set(ByVal Value As Integer)
            _sex = Value
        End Set
        Get
            Sex = _sex
        End Get
    End Property

    'Byte[1] 品種コード
    Public Property Bred() As Integer
        Set(ByVal Value As Integer)
            _bred = Value
        End Set
        Get
            Bred = _bred
        End Get
    End Property

    'Byte[2] 毛色コード
    Public Property Hair() As Integer
        Set(ByVal Value As Integer)
            _hair = Value
        End Set
        Get
            Hair = _hair
        End Get
    End Property

    'Byte[2] 馬齢
    Public Property Age() As Integer
        Set(ByVal Value As Integer)
            _age = Value
        End Set
        Get
            Age = _age
        End Get
    End Property

    'Byte[1] 東西所属コード
    Public Property belong() As Integer
        Set(ByVal Value As Integer)
            _belong = Value
        End Set
        Get
            belong = _belong
        End Get
    End Property

    'Byte[5] 調教師コード
    Public Property trainer_code() As Integer
        Set(ByVal Value As Integer)
            _trainer_code = Value
        End Set
        Get
            trainer_code = _trainer_code
        End Get
    End Property

    'Byte[8] 調教師名
    Public Property szTrainer() As String
        Set(ByVal Value As String)
            _szTrainer = Value
        End Set
        Get
            szTrainer = _szTrainer
        End Get
    End Property

    'Byte[6] 馬主コード
    Public Property owner_code() As Integer
        Set(ByVal Value As Integer)
            _owner_code = Value
        End Set
        Get
            owner_code = _owner_code
        End Get
    End Property

    'Byte[64] 馬主名
    Public Property szOwner() As String
        Set(ByVal Value As String)
            _szOwner = Value
        End Set
        Get
            szOwner = _szOwner
        End Get
    End Property

    'Byte[60] レース時服色
    Public Property szUniform() As String
        Set(ByVal Value As String)
            _szUniform = Value
        End Set
        Get
            szUniform = _szUniform
        End Get
    End Property

    'Byte[3] 負担重量
    Public Property hande() As Integer
        Set(ByVal Value As Integer)
            _hande = Value
        End Set
        Get
            hande = _hande
        End Get
    End Property

    'Byte[3] 変更前負担重量
    Public Property p_hande() As Integer
        Set(ByVal Value As Integer)
            _p_hande = Value
        End Set
        Get
            p_hande = _p_hande
        End Get
    End Property

    'Byte[1] ブリンカー
    Public Property blinker() As Integer
        Set(ByVal Value As Integer)
            _blinker = Value
        End Set
        Get
            blinker = _blinker
        End Get
    End Property

    'Byte[5] 騎手コード
    Public Property jocky() As Integer
        Set(ByVal Value As Integer)
            _jocky = Value
        End Set
        Get
            jocky = _jocky
        End Get
    End Property

    'Byte[5] 変更後騎手コード
    Public Property p_jocky() As Integer
        Set(ByVal Value As Integer)
            _p_jocky = Value
        End Set
        Get
            p_jocky = _p_jocky
        End Get
    End Property

    'Byte[8] 騎手名
    Public Property szJocky() As String
        Set(ByVal Value As String)
            _szJocky = Value
        End Set
        Get
            szJocky = _szJocky
        End Get
    End Property

    'Byte[8] 変更後騎手名
    Public Property p_szJocky() As String
        Set(ByVal Value As String)
            _p_szJocky = Value
        End Set
        Get
            p_szJocky = _p_szJocky
        End Get
    End Property

    'Byte[1] 騎手 見習い区分
    Public Property minarai() As Integer
        Set(ByVal Value As Integer)
            _minarai = Value
        End Set
        Get
            minarai = _minarai
        End Get
    End Property

    'Byte[1] 変更後騎手 見習い区分
    Public Property p_minarai() As Integer
        Set(ByVal Value As Integer)
            _p_minarai = Value
        End Set
        Get
            p_minarai = _p_minarai
        End Get
    End Property

    'Byte[3] 馬体重
    Public Property weight() As Integer
        Set(ByVal Value As Integer)
            _weight = Value
        End Set
        Get
            weight = _weight
        End Get
    End Property

    'Byte[4] 馬体重増減(符号付き)
    Public Property weight2() As Integer
        Set(ByVal Value As Integer)
            _weight2 = Value
        End Set
        Get
            weight2 = _weight2
        End Get
    End Property

    'Byte[1] 異常　発走取消
    Public Property errCode() As Integer
        Set(ByVal Value As Integer)
            _errCode = Value
        End Set
        Get
            errCode = _errCode
        End Get
    End Property

    'Byte[2] 着順
    Public Property cyaku() As Integer
        Set(ByVal Value As Integer)
            _cyaku = Value
        End Set
        Get
            cyaku = _cyaku
        End Get
    End Property

    'Byte[2] 入線順位
    Public Property cyaku_arrival() As Integer
        Set(ByVal Value As Integer)
            _cyaku_arrival = Value
        End Set
        Get
            cyaku_arrival = _cyaku_arrival
        End Get
    End Property

    'Byte[1] 同着区分
    Public Property doucyaku() As Integer
        Set(ByVal Value As Integer)
            _doucyaku = Value
        End Set
        Get
            doucyaku = _doucyaku
        End Get
    End Property

    '　Byte[1] 同着馬番
    Public Property doucyaku_no() As Integer
        Set(ByVal Value As Integer)
            _doucyaku_no = Value
        End Set
        Get
            doucyaku_no = _doucyaku_no
        End Get
    End Property

    'Byte[4] 走破タイム
    Public Property mTime() As Integer
        Set(ByVal Value As Integer)
            _mTime = Value
        End Set
        Get
            mTime = _mTime
        End Get
    End Property

    'Byte[3] 着差 3件分
    Default Public Property cyakusa(ByVal Index As Long) As String
        Get
            ' Default property: indexing an instance directly, as in se(2), reads cyakusa(2).
            ' Indices outside 0..3 throw IndexOutOfRangeException.
            Return _cyakusa(Index)
        End Get
        Set(ByVal Value As String)
            _cyakusa(Index) = Value
        End Set
    End Property

    '    Byte[2] 1コーナーでの順位
    '    Byte[2] ２コーナーでの順位
    '    Byte[2] ３コーナーでの順位
    '    Byte[2] ４コーナーでの順位
    Public Property pos(ByVal Index As Long) As Integer
        Get
            ' Index 1..4 maps to corners 1..4, filled from four consecutive two-byte slots.
            Return _pos(Index)
        End Get
        Set(ByVal Value As Integer)
            _pos(Index) = Value
        End Set
    End Property

    'Byte[4] 単勝オッズ
    Public Property tan_odds() As Integer
        Set(ByVal Value As Integer)
            _tan_odds = Value
        End Set
        Get
            tan_odds = _tan_odds
        End Get
    End Property

    'Byte[2] 単勝人気順
    Public Property tan_nin() As Integer
        Set(ByVal Value As Integer)
            _tan_nin = Value
        End Set
        Get
            tan_nin = _tan_nin
        End Get
    End Property

    'Byte[8] 本賞金
    'Byte[8] 付加賞金
    Public Property prize(ByVal Index As Long) As Integer
        Set(ByVal Value As Integer)
            _prize(Index) = Value
        End Set
        Get
            ' Index 1 reads the eight-byte slot at 366 and index 2 the one at 374.
            prize = _prize(Index)
        End Get
    End Property

    'Byte[3] ハロンタイム 2件分
    Public Property furon(ByVal Index As Long) As Integer
        Set(ByVal Value As Integer)
            _furon(Index) = Value
        End Set
        Get
            furon = _furon(Index)
        End Get
    End Property

    'Byte[10] 相手馬血統登録番号
    'Byte[36] 相手馬名 3頭分まで
    Public Property other_id(ByVal Index As Long) As Integer
        Set(ByVal Value As Integer)
            _other_id(Index) = Value
        End Set
        Get
            other_id = _other_id(Index)
        End Get
    End Property

    Public Property other_name(ByVal Index As Long) As String
        Set(ByVal Value As String)
            _other_name(Index) = Value
        End Set
        Get
            other_name = _other_name(Index)
        End Get
    End Property

    'Byte[4] タイム差
    Public Property time_div() As Integer
        Set(ByVal Value As Integer)
            _time_div = Value
        End Set
        Get
            time_div = _time_div
        End Get
    End Property

    'Byte[1] レコードタイムマーク
    Public Property record() As Integer
        Set(ByVal Value As Integer)
            _record = Value
        End Set
        Get
            record = _record
        End Get
    End Property

    'Byte[1] マイニング区分
    Public Property mining_code() As Integer
        Set(ByVal Value As Integer)
            _mining_code = Value
        End Set
        Get
            mining_code = _mining_code
        End Get
    End Property

    'Byte[5] マイニング予想走破タイム
    Public Property mining() As Integer
        Set(ByVal Value As Integer)
            _mining = Value
        End Set
        Get
            mining = _mining
        End Get
    End Property

    'Byte[4] マイニング予想誤差(+)
    'Byte[4] マイニング予想誤差(-)
    Public Property mining_accuracy(ByVal Index As Long) As Integer
        Set(ByVal Value As Integer)
            _mining_accuracy(Index) = Value
        End Set
        Get
            mining_accuracy = _mining_accuracy(Index)
        End Get
    End Property

    'Byte[2] マイニング予想順位
    Public Property mining_order() As Integer
        Set(ByVal Value As Integer)
            _mining_order = Value
        End Set
        Get
            mining_order = _mining_order
        End Get
    End Property

    'Byte[1] 確定脚質
    Public Property kyaku() As Integer
        Set(ByVal Value As Integer)
            _kyaku = Value
        End Set
        Get
            kyaku = _kyaku
        End Get
    End Property
#End Region

#Region "プロパティ"
    Public Overrides ReadOnly Property FileName() As String
        Get
            FileName = vbNullString

            'data\\UM\\IBS20000102-OW-42-07-11-06-02-00900104740
            FileName = Common.ID & Common.mDate.ToString("yyyyMMdd") & Common.Cor & Common.Kai.ToString("00") & Common.Nic.ToString("00")
            FileName = FileName & Common.RaceNo.ToString("00")
            ' Horse number is padded to two digits and blood number to ten, so keys for horses in
            ' the same race share everything before the last twelve characters; for example UNO 7
            ' becomes "07".
            FileName = FileName & _uno.ToString("00") & _blood_id.ToString("0000000000")

        End Get
    End Property
#End Region

#Region "過去のデータ"
    ''' <summary>
    ''' Raw past-race values, Pre1 being the latest race and Pre4 the oldest; they are only stored
    ''' here and copied into the Skill objects by ReCalc.
    ''' </summary>
    Private _Calc_Pre4 As Long
    Private _Calc_Pre3 As Long
    Private _Calc_Pre2 As Long
    Private _Calc_Pre1 As Long
    Private _Skill_Current As Skill
    Private _Skill_Previous As Skill
    ''' <summary>
    ''' Pre1 goes into the newest slot (Calc_C) of Skill_Current, and Pre4 goes only into
    ''' Skill_Previous. Every setter reruns ReCalc, so both Skill objects always reflect all four
    ''' values.
    ''' </summary>
    Public Property Calc_Pre4() As Long
        Get
            Return _Calc_Pre4
        End Get
        Set(ByVal Value As Long)
            _Calc_Pre4 = Value
            ' The field must be stored before ReCalc runs, since ReCalc reads the fields rather
            ' than the new value. This needs the Skill objects created by the string constructor.
            ReCalc()
        End Set
    End Property
    Public Property Calc_Pre3() As Long
        Get
            Return _Calc_Pre3
        End Get
        Set(ByVal Value As Long)
            _Calc_Pre3 = Value
            ReCalc()
        End Set
    End Property
    Public Property Calc_Pre2() As Long
        Get
            Return _Calc_Pre2
        End Get
        Set(ByVal Value As Long)
            _Calc_Pre2 = Value
            ReCalc()
        End Set
    End Property
    Public Property Calc_Pre1() As Long
        Get
            Return _Calc_Pre1
        End Get
        Set(ByVal Value As Long)
            _Calc_Pre1 = Value
            ReCalc()
        End Set
    End Property
    ''' <summary>
    ''' Skill_Previous gets the same window moved one race back, Pre4/Pre3/Pre2 instead of
    ''' Pre3/Pre2/Pre1. The two therefore differ by exactly the newest race.
    ''' </summary>
    Private Sub ReCalc()
        ' Only the three raw inputs are copied; every derived Skill value is recomputed on each
        ' read, so nothing else needs refreshing. Example: Pre3=3, Pre2=1, Pre1=2 gives
        ' Skill_Current A, B, C = 3, 1, 2.
        _Skill_Current.Calc_A = _Calc_Pre3
        _Skill_Current.Calc_B = _Calc_Pre2
        _Skill_Current.Calc_C = _Calc_Pre1

        ' Continuing the example with Pre4=4, Skill_Previous gets 4, 3, 1.
        _Skill_Previous.Calc_A = _Calc_Pre4
        _Skill_Previous.Calc_B = _Calc_Pre3
        _Skill_Previous.Calc_C = _Calc_Pre2
    End Sub
    ''' <summary>
    ''' Returns the live Skill object, not a copy; writing its Calc_A..Calc_C directly is
    ''' overwritten by the next Calc_Pre assignment.
    ''' </summary>
    Public ReadOnly Property Skill_Current() As Skill
        Get
            Return _Skill_Current
        End Get
    End Property
    Public ReadOnly Property Skill_Previous() As Skill
        Get
            Return _Skill_Previous
        End Get
    End Property
    Public ReadOnly Property Updown() As Long
        Get
            ' Positive when the current score beats the previous one. With the windows 3,1,2 and
            ' 4,3,1 above, Skill_Current.a is 49 and Skill_Previous.a is 48, so Updown is 1. If no
            ' Calc_Pre was set, both windows are 0,0,0, each a is 49, and Updown is 0.
            Return _Skill_Current.a() - _Skill_Previous.a
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Leaves the arrays and both Skill objects unallocated; only the string constructor creates
    ''' them, so indexed properties, Calc_Pre setters and Updown need an instance built from a
    ''' record line.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(ByVal Value As String)
        MyBase.New(Value)
        Dim b() As Byte
        Dim c, d As Long
        Dim e As String

        Common.CopyTo(Info)
        ' The offsets below are byte positions in this Shift-JIS form, so a line with full-width
        ' characters is longer in bytes than in characters, and the offsets match only in this
        ' encoded form.
        b = System.Text.Encoding.GetEncoding("Shift-JIS").GetBytes(Value)

        ' Each array is sized one larger than its count so callers can index from 1; slot 0 is
        ' never filled.
        ReDim _cyakusa(3)
        ReDim _pos(4)
        ReDim _prize(2)
        ReDim _furon(2)
        ReDim _other_id(3)
        ReDim _other_name(3)
        ReDim _mining_accuracy(2)

        ' The second argument is the start offset and the third the field width: each offset plus
        ' width gives the next field's offset, e.g. 29+2=31 for the blood number.
        _waku = byte2long(b, 28, 1)
        _uno = byte2long(b, 29, 2)
        _blood_id = byte2long(b, 31, 10)
        _szName = byte2str(b, 41, 36)
        _kigou = byte2long(b, 77, 2)
        _sex = byte2long(b, 79, 1)
        _bred = byte2long(b, 80, 1)
        _hair = byte2long(b, 81, 2)
        _age = byte2long(b, 83, 2)
        _belong = byte2long(b, 85, 1)
        _trainer_code = byte2long(b, 86, 5)
        _szTrainer = byte2str(b, 91, 8)
        _owner_code = byte2long(b, 99, 6)
        _szOwner = byte2str(b, 105, 64)
        _szUniform = byte2str(b, 169, 60)
        ' Bytes 229 to 288, between the uniform and the carried weight, are not read.
        _hande = byte2long(b, 289, 3)
        _p_hande = byte2long(b, 292, 3)
        _blinker = byte2long(b, 295, 1)
        ' The jockey code and the changed-jockey code sit at 297 and 302, followed by the two
        ' names at 307 and 315, so these reads do not run in byte order.
        _jocky = byte2long(b, 297, 5)
        _szJocky = byte2str(b, 307, 8)
        _p_jocky = byte2long(b, 302, 5)
        _p_szJocky = byte2str(b, 315, 8)
        _minarai = byte2long(b, 323, 1)
        _p_minarai = byte2long(b, 324, 1)
        _weight = byte2long(b, 325, 3)
        ' Read as text rather than through byte2long so the sign survives: "+012" becomes 12 and
        ' "-004" becomes -4, while a blank or non-numeric slot leaves the field at 0.
        e = byte2str(b, 328, 4)
        If IsNumeric(e) Then _weight2 = CInt(e)
        _errCode = byte2long(b, 332, 1)
        ' The finishing-order slot at 335 lies after the arrival-order slot at 333, although it is
        ' read first.
        _cyaku = byte2long(b, 335, 2)
        _cyaku_arrival = byte2long(b, 333, 2)
        _doucyaku = byte2long(b, 337, 1)
        _doucyaku_no = byte2long(b, 338, 1)
        _mTime = byte2long(b, 339, 4)
        ' Three three-byte margins at 343, 346 and 349.
        _cyakusa(1) = byte2str(b, 343, 3)
        _cyakusa(2) = byte2str(b, 346, 3)
        _cyakusa(3) = byte2str(b, 349, 3)
        ' Corner c reads two bytes at 352+(c-1)*2: corner 1 at 352, corner 4 at 358.
        For c = 1 To 4
            d = (c - 1) * 2 + 352
            _pos(c) = byte2long(b, d, 2)
        Next
        _tan_odds = byte2long(b, 360, 4)
        _tan_nin = byte2long(b, 364, 2)
        _prize(1) = byte2long(b, 366, 8)
        _prize(2) = byte2long(b, 374, 8)
        ' furon(1) takes the later slot at 391 and furon(2) the earlier one at 388.
        _furon(1) = byte2long(b, 391, 3)
        _furon(2) = byte2long(b, 388, 3)
        ' Each rival occupies 46 bytes, a ten-byte blood number followed by a 36-byte name: rival
        ' 1 starts at 394 and rival 3 at 486, its name ending at 531, just before the time
        ' difference at 532.
        For c = 1 To 3
            d = (c - 1) * 46 + 394
            _other_id(c) = byte2long(b, d, 10)
            _other_name(c) = byte2str(b, d + 10, 36)
        Next
        _time_div = byte2long(b, 532, 4)
        _record = byte2long(b, 536, 1)
        _mining_code = byte2long(b, 537, 1)
        _mining = byte2long(b, 538, 5)
        _mining_accuracy(1) = byte2long(b, 543, 4)
        _mining_accuracy(2) = byte2long(b, 547, 4)
        _mining_order = byte2long(b, 551, 2)
        _kyaku = byte2long(b, 553, 1)

        ' Both Skill objects start with A, B and C at 0 and change only when a Calc_Pre property
        ' is set.
        _Skill_Current = New Skill
        _Skill_Previous = New Skill
    End Sub

    'http://msdn.microsoft.com/ja-jp/library/system.icomparable.compareto.aspx
    '
    ' x は this より大きい場合、0 より大きい値を返します。
    ' x は this と等しい場合、0 を返します。
    ' x は this より小さい場合、0 より小さい値を返します。
    ' この実装では、this は現在の値を指定し、x は比較する値を指定します。
    ' 逆の指定をすると、返する値は逆になります。
    Public Function CompareTo(ByVal x As Object) As Integer Implements IComparable.CompareTo
        ' Anything that is not a JV_SE, including Nothing, falls through to the final Return 0 and
        ' so compares equal.
        If TypeOf x Is JV_SE Then
            With CType(x, JV_SE)
                ' The primary key is horse number, ascending: UNO 3 against UNO 5 returns -1.
                If UNO > .UNO Then Return 1
                If UNO = .UNO Then
                    ' Equal horse numbers fall back to the name in descending order, because a
                    ' greater name returns -1; the string comparison follows the project's Option
                    ' Compare setting.
                    If szName > .szName Then Return -1
                    If szName = .szName Then Return 0
                    Return 1
                End If
                ' Reached only when this UNO is smaller, so it returns -1 whenever it runs.
                If UNO < .UNO Then Return -1
            End With
        End If
        Return 0 'x is not a object
    End Function


End Class
