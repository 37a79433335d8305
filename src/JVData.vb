''' <summary>
''' Parses the common header of a fixed-layout record string and derives a per-record file name from
''' it. The constructor encodes the whole string as Shift-JIS and reads each header field at a fixed
''' byte offset into Common, and FileName then joins those fields. Subclasses override GetData and
''' may override FileName. The parameterless constructor leaves Common at its defaults.
''' </summary>
Public MustInherit Class JVData

    Public Property Source As String
    ''' <summary>
    ''' Returns Nothing unless overridden, because the function body has no Return.
    ''' </summary>
    Public Overridable Function GetData() As String
    End Function

    Public Structure RECORD_COMMON
        Public ID As String                     ''レコードID
        Public kubun As Integer                 ''区分
        Public MakeDate As Date                 ''データ作成日付
        Public mDate As Date                    ''開催日付
        Public Cor As String                    ''開催場所
        Public Kai As Integer                   ''開催回数
        Public Nic As Integer                   ''開催日目
        Public RaceNo As Integer                ''レース番号
        Public mUpdate As Date                  ''データ更新日時
        Public Tou As Integer                   ''登録頭数
        Public tou2 As Integer                  ''出走頭数

        ''' <summary>
        ''' Copies every field into Dest. ByRef is needed so that the caller's structure variable
        ''' receives the values, not a copy of it.
        ''' </summary>
        Public Sub CopyTo(ByRef Dest As RECORD_COMMON)
            Dest.ID = ID                    ''レコードID
            Dest.kubun = kubun              ''区分
            Dest.MakeDate = MakeDate        ''データ作成日付
            Dest.mDate = mDate              ''開催日付
            Dest.Cor = Cor                  ''開催場所
            Dest.Kai = Kai                  ''開催回数
            Dest.Nic = Nic                  ''開催日目
            Dest.RaceNo = RaceNo            ''レース番号
            Dest.mUpdate = mUpdate          ''データ更新日時
            Dest.Tou = Tou                  ''登録頭数
            Dest.tou2 = tou2                ''出走頭数
        End Sub
    End Structure
    Public Common As RECORD_COMMON

    Public Sub New()

    End Sub
    Public Sub New(ByVal Value As String)
        Me.Source = Value

        Dim bBuff() As Byte

        ' Only ID is taken from the string itself. All other fields come from these Shift-JIS
        ' bytes, so their offsets count bytes, not characters.
        bBuff = System.Text.Encoding.GetEncoding("Shift-JIS").GetBytes(Value)

        Common.ID = Value.Substring(0, 2)
        Common.kubun = byte2hex(bBuff, 3, 1)
        Common.MakeDate = byte2date(bBuff, 4, DATE_TYPE.mDefault, Date.MinValue)
        Common.mDate = byte2date(bBuff, 12, DATE_TYPE.mDefault, Date.MinValue)

        Common.Cor = byte2str(bBuff, 20, 2)

        '' 開催回数
        Common.Kai = byte2long(bBuff, 22, 2)
        '' 開催日目
        Common.Nic = byte2long(bBuff, 24, 2)

        ' Only the listed record types carry a race number at offset 26. For any other ID, RaceNo
        ' stays 0. Keep this list identical to the one in FileName.
        Select Case Common.ID
            Case "TK", "RA", "SE", "HR", "H1", "H6", "O1",
                 "O2", "O3", "O4", "O5", "O6", "RC",
                 "WH", "JC", "DM", "TC", "CC"
                Common.RaceNo = byte2long(bBuff, 26, 2)
        End Select

    End Sub
    Public Overridable ReadOnly Property FileName() As String
        Get
            Dim strResult As String = Nothing

            ' Joins ID, the meeting date as yyyyMMdd, Cor, and then Kai and Nic padded to two
            ' digits, so Kai 3 and Nic 5 give 0305.
            strResult = Common.ID & _
                        Common.mDate.ToString("yyyyMMdd") & _
                        Common.Cor & _
                       Common.Kai.ToString("00") & _
                       Common.Nic.ToString("00")

            Select Case Common.ID
                Case "TK", "RA", "SE", "HR", "H1", "H6", "O1",
                     "O2", "O3", "O4", "O5", "O6", "RC",
                     "WH", "JC", "DM", "TC", "CC"
                    ' Record types with a race number append it padded the same way, so race 7
                    ' adds 07.
                    strResult = strResult & Common.RaceNo.ToString("00")
            End Select
            Return strResult
        End Get
    End Property

    ''' <summary>
    ''' Holds one payout line: up to three horse numbers, the payout amount and its popularity rank.
    ''' </summary>
    Public Structure REPAYMENT_BASE   ' HR
        Public uno1 As Integer               ' 馬番１
        Public uno2 As Integer               ' 馬番２
        Public uno3 As Integer               ' 馬番３
        Public pay As Integer                ' 払戻金
        Public ninki As Short                ' 人気順
    End Structure


    Public Structure GRADE_BASE
        Public toku_no As Integer             ''lgRACE番号（古いレースシリアルから経算）
        Public szTitle As String              ''lgRACE名
        Public szTitle10 As String            ''lgRACE名(10文字)
        Public szTitle6 As String             ''lgRACE名(6文字)
        Public szTitle3 As String             ''lgRACE名(3文字)
        Public no As Integer                  ''lgRACE番号（その年）
        Public grade As String                ''GRADEレース
        Public race_code As Integer           ''レースコード
        Public race_mark As String
        Public weight_code As Integer         ''馬齢表記コード
        Public dis As Integer                 ''代理フラグ
        Public truck As Integer
    End Structure
End Class
