Public Class Skill

#Region "素材"
    '<素材>-----
    '<3走前><2走前><1走前>
    '[a][b][c]
    '[a][b][c][d]
    '<計算式>-----
    'A=1走前の前走 > 1走前  (初めて走る馬の場合、しるしコメントを空白に表示する)
    'B=1走前       > 計算式C
    'C=2走前       > 計算式D
    'D=3走前

    Private _Calc_A, _Calc_B, _Calc_C As Long

#Region "プロパティ"

    ''' <summary>
    ''' データ連結用の値も含む
    ''' </summary>
    Public ReadOnly Property Comment() As Integer
        Get
            'A:未定  空白
            'B:休養  ？
            'C:格上挑戦 ◎ 
            'D:鉄板  ■
            If Calc_A = 0 And Calc_B = 0 And Calc_C = 0 Then Return CommentMode.CM_NONE

            'D:鉄板  ■
            If (Calc_R = 5 And Calc_F = 5) Or (Calc_R = 6 And Calc_F = 5) Or (Calc_R = 6 And Calc_F = 6) Then Return CommentMode.CM_ANAUMA

            ' Checks run in order and the first match wins, so R=1 with F=6 reaches CM_TEPPAN only
            ' if the G/H/I rule below has not already returned.
            If Calc_R = 1 And (Calc_F = 8 Or Calc_F = 9) Then Return CommentMode.CM_GEKISOU

            If (Calc_R = 4 And Calc_F = 4) Or (Calc_R = 3 And Calc_F = 3) Or (Calc_R = 2 And Calc_F = 2) Then Return CommentMode.CM_TYUI

            If Calc_G <> 0 And Calc_H <> 0 And Calc_I <> 0 Then
                If (Calc_G > Calc_H And Calc_H > Calc_I) Or (Calc_G = 1 And Calc_H = 2 And Calc_I = 1) Or (Calc_G = 1 And Calc_H = 3 And Calc_I = 1) Then Return CommentMode.CM_TYOUSI_P
            End If

            If Calc_R = 1 And Calc_F = 6 Then Return CommentMode.CM_TEPPAN

            ' Inputs 3,1,2 give R=11 and F=1, which match no rule, so they end here as CM_NONE.
            Return CommentMode.CM_NONE
        End Get
    End Property

    Public Property Calc_A() As Long
        Get
            Calc_A = _Calc_A
        End Get
        Set(ByVal Value As Long)
            _Calc_A = Value
        End Set
    End Property

    Public Property Calc_B() As Long
        Get
            Calc_B = _Calc_B
        End Get
        Set(ByVal Value As Long)
            _Calc_B = Value
        End Set
    End Property

    Public Property Calc_C() As Long
        Get
            Calc_C = _Calc_C
        End Get
        Set(ByVal Value As Long)
            _Calc_C = Value
        End Set
    End Property

    Public ReadOnly Property Calc_D() As Long
        Get
            ' All derived values are non-negative: D through J are absolute values, and K never
            ' drops below 0. Inputs 3,1,2 give D=2, E=1 and F=1.
            Calc_D = Math.Abs(_Calc_A - _Calc_B)
        End Get
    End Property

    Public ReadOnly Property Calc_E() As Long
        Get
            Calc_E = Math.Abs(_Calc_B - _Calc_C)
        End Get
    End Property

    Public ReadOnly Property Calc_F() As Long
        Get
            Calc_F = Math.Abs(Calc_D - Calc_E)
        End Get
    End Property

    ''' <summary>
    ''' For inputs 3,1,2 with F=1: G=2, H=0, I=1.
    ''' </summary>
    Public ReadOnly Property Calc_G() As Long
        Get
            Calc_G = Math.Abs(Calc_A - Calc_F)
        End Get
    End Property

    Public ReadOnly Property Calc_H() As Long
        Get
            Calc_H = Math.Abs(Calc_B - Calc_F)
        End Get
    End Property

    Public ReadOnly Property Calc_I() As Long
        Get
            Calc_I = Math.Abs(Calc_C - Calc_F)
        End Get
    End Property

    Public ReadOnly Property Calc_J() As Long
        Get
            ' Sorting puts the largest value at index 2, so J=|max-mid-min|; G, H, I = 2, 0, 1
            ' sort to 0, 1, 2 and give J=|2-1-0|=1.
            Dim arrCalc As New ArrayList  ' 配列
            arrCalc.Add(Calc_G)
            arrCalc.Add(Calc_H)
            arrCalc.Add(Calc_I)
            arrCalc.Sort()
            Calc_J = Math.Abs(arrCalc(2) - arrCalc(1) - arrCalc(0))
        End Get
    End Property

    Public ReadOnly Property Calc_K() As Long
        Get
            ' F=1 with J=1 takes the else branch and gives K=0; F=0 with J=2 gives K=2.
            If Calc_F < Calc_J Then
                Calc_K = Calc_J + Calc_F
            Else
                Calc_K = Calc_F - Calc_J
            End If
        End Get
    End Property

    Public ReadOnly Property Calc_L() As Long
        Get
            ' L, M and N count the same six values into separate bands, so L+M+N is at most 6 and
            ' R=2L+M+N is at most 12. For 3,1,2 the values F..K = 1,2,0,1,1,0 give L=5, M=1 and
            ' N=0.
            Calc_L = 0
            If Calc_F < 2 Then Calc_L = Calc_L + 1
            If Calc_G < 2 Then Calc_L = Calc_L + 1
            If Calc_H < 2 Then Calc_L = Calc_L + 1
            If Calc_I < 2 Then Calc_L = Calc_L + 1
            If Calc_J < 2 Then Calc_L = Calc_L + 1
            If Calc_K < 2 Then Calc_L = Calc_L + 1
        End Get
    End Property

    Public ReadOnly Property Calc_M() As Long
        Get
            Calc_M = 0
            If Calc_F = 2 Then Calc_M = Calc_M + 1
            If Calc_G = 2 Then Calc_M = Calc_M + 1
            If Calc_H = 2 Then Calc_M = Calc_M + 1
            If Calc_I = 2 Then Calc_M = Calc_M + 1
            If Calc_J = 2 Then Calc_M = Calc_M + 1
            If Calc_K = 2 Then Calc_M = Calc_M + 1
        End Get
    End Property

    Public ReadOnly Property Calc_N() As Long
        Get
            Calc_N = 0
            If Calc_F = 3 Then Calc_N = Calc_N + 1
            If Calc_G = 3 Then Calc_N = Calc_N + 1
            If Calc_H = 3 Then Calc_N = Calc_N + 1
            If Calc_I = 3 Then Calc_N = Calc_N + 1
            If Calc_J = 3 Then Calc_N = Calc_N + 1
            If Calc_K = 3 Then Calc_N = Calc_N + 1
        End Get
    End Property

    Public ReadOnly Property Calc_O() As Long
        Get
        End Get
    End Property

    Public ReadOnly Property Calc_P() As Long
        Get
            Calc_P = Calc_L + Calc_M
        End Get
    End Property

    Public ReadOnly Property Calc_Q() As Long
        Get
            Calc_Q = Calc_L + Calc_N
        End Get
    End Property

    ''' <summary>
    ''' For 3,1,2: P=6, Q=5, R=11.
    ''' </summary>
    Public ReadOnly Property Calc_R() As Long
        Get
            Calc_R = Calc_P + Calc_Q
        End Get
    End Property

    Public ReadOnly Property a() As Long
        Get
            ' F is added only when R is at least F: R=11, F=1 gives 11+1+37=49, and all-zero
            ' inputs give R=12, F=0, also 49.
            If Calc_R < Calc_F Then
                a = Calc_R + 37
            Else
                a = Calc_R + Calc_F + 37
            End If
        End Get
    End Property

#End Region


#End Region

#Region "計算結果"

    'D=|A-B|
    'E=|B-C|
    'F=|D-E|
    'G=|A-F|
    'H=|B-F|
    'I=|C-F|
    'J=|最大|-|中|-|最小|
    'K=|F|<|J| ならば |J|+|F| そうでなければ |F|-|J|
    'L=|F/J/G/H/I/K| は2未満のとき +1
    'M=|F/J/G/H/I/K| は2のとき+1
    'N=|F/J/G/H/I/K| は3のとき+1
    'P=|L+M|
    'Q=|L+N|
    'R=|P+Q|
    'a=|R|<|F| ならば |R|+37 そうでなければ |R|+|F|+37 
#End Region

End Class
