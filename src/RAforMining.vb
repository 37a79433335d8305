''' <summary>
''' Wraps one JV_DM and an optional JV_RA, and orders instances by the sum of DM.SubtractMSec(1, 2)
''' and DM.SubtractMSec(2, 3), with the larger sum sorting first. RA stays unset until SetRa or the
''' RA setter fills it.
''' </summary>
Public Class RAforMining
    Implements IComparable
    Dim _DM As JV_DM
    Dim _RA As JV_RA
#Region "プロパティ"
    Public Property DM() As JV_DM
        Get
            Return _DM
        End Get
        Set(ByVal value As JV_DM)
            _DM = value
        End Set
    End Property
    Public Property RA() As JV_RA
        Get
            Return _RA
        End Get
        Set(ByVal value As JV_RA)
            _RA = value
        End Set
    End Property
#End Region

    Public Sub New(ByVal cJV_DM As JV_DM)
        _DM = cJV_DM
    End Sub
    ''' <summary>
    ''' Fills RA from GetRA applied to DM.Info. It reads DM, so DM must already be set.
    ''' </summary>
    Public Sub SetRa()
        _RA = GetRA(_DM.Info)
    End Sub

    Public Function CompareTo(ByVal x As Object) As Integer Implements System.IComparable.CompareTo
        If TypeOf x Is RAforMining Then
            Dim cRa As RAforMining = CType(x, RAforMining)
            ' Descending order: for sums of 500 in this instance and 300 in the other, the result
            ' is -1, so this instance sorts first.
            If Me.DM.SubtractMSec(1, 2) + Me.DM.SubtractMSec(2, 3) > cRa.DM.SubtractMSec(1, 2) + cRa.DM.SubtractMSec(2, 3) Then
                Return -1
            ElseIf Me.DM.SubtractMSec(1, 2) + Me.DM.SubtractMSec(2, 3) = cRa.DM.SubtractMSec(1, 2) + cRa.DM.SubtractMSec(2, 3) Then
                Return 0
            ElseIf Me.DM.SubtractMSec(1, 2) + Me.DM.SubtractMSec(2, 3) < cRa.DM.SubtractMSec(1, 2) + cRa.DM.SubtractMSec(2, 3) Then
                Return 1
            End If
        End If
        ' An argument that is not an RAforMining, including Nothing, compares as equal.
        Return 0
    End Function
End Class
