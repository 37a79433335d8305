''' <summary>
''' Groups the JV_YS schedule entries of one race day under a date and turns them into display text.
''' CorCaption and CorCaptionArrs format each entry as meeting number, three-character course name
''' and day number. GRDCaption lists graded race titles, and GetCol maps a course code to a column.
''' Sorting an ArrayList of these orders them by date through CompareTo.
''' </summary>
Public Class DaySchedule
    Implements IComparable

    Private _YMD As Date
    Private _aYSs As New ArrayList

    Public Property YMD() As Date
        Get
            Return _YMD
        End Get
        Set(ByVal Value As Date)
            _YMD = Value
        End Set
    End Property
    Public Property aYSs() As ArrayList
        Get
            Return _aYSs
        End Get
        Set(ByVal Value As ArrayList)
            _aYSs = Value
        End Set
    End Property
    ''' <summary>
    ''' Entries are joined by two spaces; with TabSeparate, each part becomes its own tab-separated
    ''' field. An empty list returns Nothing.
    ''' </summary>
    Public ReadOnly Property CorCaption(Optional ByVal TabSeparate As Boolean = False) As String
        Get
            Dim Buf As String = Nothing
            Dim Ys As JV_YS
            For i As Long = 0 To _aYSs.Count - 1
                Ys = CType(_aYSs.Item(i), JV_YS)
                If TabSeparate = False Then
                    If Buf <> Nothing Then
                        Buf &= "  "
                    End If
                    Buf &= Ys.Info.Kai & "回" & _
                           CourseName(Ys.Info.Cor, CorNameStyle.Char3Name) & Ys.Info.Nic & "日目"
                Else
                    If Buf <> Nothing Then
                        Buf &= vbTab
                    End If
                    Buf &= Ys.Info.Kai & "回" & vbTab & _
                           CourseName(Ys.Info.Cor, CorNameStyle.Char3Name) & vbTab & Ys.Info.Nic & "日目"
                End If
            Next
            Return Buf
        End Get
    End Property
    Public ReadOnly Property CorCaptionArrs() As ArrayList
        Get
            Dim aRet As New ArrayList
            Dim Ys As JV_YS
            For i As Long = 0 To _aYSs.Count - 1
                Ys = CType(_aYSs.Item(i), JV_YS)
                aRet.Add(Ys.Info.Kai & "回" & _
                           CourseName(Ys.Info.Cor, CorNameStyle.Char3Name) & Ys.Info.Nic & "日目")
            Next
            Return aRet
        End Get
    End Property
    ''' <summary>
    ''' Returns the position of Cor among the day's course codes sorted as strings, so codes 05, 06
    ''' and 09 give 06 the column 1. A duplicate code yields its last position, and an absent code
    ''' gives 0.
    ''' </summary>
    Public Function GetCol(ByVal Cor As String) As Long
        Dim aBufCor As New ArrayList
        Dim Ys As JV_YS
        For Each Ys In _aYSs
            aBufCor.Add(Ys.Info.Cor)
        Next
        aBufCor.Sort()
        For i As Long = 0 To aBufCor.Count - 1
            If aBufCor(i) = Cor Then GetCol = i
        Next
    End Function
    Public ReadOnly Property GRDCaption() As String
        Get
            Dim Grad As JVData.GRADE_BASE
            Dim Buf As String = Nothing
            Dim Ys As JV_YS
            Dim i, ii As Long
            For i = 0 To _aYSs.Count - 1
                Ys = CType(_aYSs.Item(i), JV_YS)
                For ii = 0 To 2
                    Grad = Ys.Grd(ii)
                    ' Only the first three Grd slots of each entry are checked, and a blank title
                    ' skips its slot; each title is followed by two spaces.
                    If Grad.szTitle.Trim <> Nothing Then
                        Buf &= GetGradeCaption(Grad.grade) & Grad.szTitle.Trim & "  "
                    End If
                Next
            Next
            Return Buf
        End Get
    End Property

    ''' <summary>
    ''' Arguments that are not DaySchedule fall through and compare as equal, returning 0.
    ''' </summary>
    Public Function CompareTo(ByVal x As Object) As Integer Implements System.IComparable.CompareTo
        If TypeOf x Is DaySchedule Then
            Dim dy As DaySchedule = CType(x, DaySchedule)
            If Date.Compare(Me.YMD, dy.YMD) > 0 Then Return 1
            If Date.Compare(Me.YMD, dy.YMD) = 0 Then Return 0
            If Date.Compare(Me.YMD, dy.YMD) < 0 Then Return -1
        End If
    End Function
End Class
