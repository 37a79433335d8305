''' <summary>
''' Holds named setting values as plain read/write properties, with no validation, conversion or
''' persistence of its own. Each property reads and writes exactly one private field, so no property
''' affects another and they can be used in any order. Until something assigns them, the fields keep
''' their type defaults: Nothing for the strings, False for the Boolean and 0 for the Long values.
''' </summary>
Public Class Settings
#Region "フィールド"
    ''' <summary>
    ''' The three JVLinkLastTime strings are separate values stored verbatim. No format is checked
    ''' here, so code that parses them must cope with Nothing or malformed text.
    ''' </summary>
    Private _JVLinkLastTime As String
    Private _JVLinkLastTimeCov As String
    Private _JVLinkLastTimeRT As String
    ''' <summary>
    ''' RootDir is stored as given. It is not checked to exist, and no trailing separator is added.
    ''' </summary>
    Private _RootDir As String

    Private _DontHideTabShowDays As Boolean
    ''' <summary>
    ''' No range is enforced on these four Long values, so negative or zero numbers are stored
    ''' unchanged.
    ''' </summary>
    Private _MainTop As Long
    Private _MainLeft As Long
    Private _MainHeight As Long
    Private _MainWidth As Long

    ''' <summary>
    ''' MiningGetCount is likewise unchecked and reads as 0 until assigned.
    ''' </summary>
    Private _MiningGetCount As Long
#End Region
#Region "プロパティ"
    Public Property JVLinkLastTime() As String
        Get
            Return Me._JVLinkLastTime
        End Get
        Set(ByVal value As String)
            Me._JVLinkLastTime = value
        End Set
    End Property
    Public Property JVLinkLastTimeCov() As String
        Get
            Return Me._JVLinkLastTimeCov
        End Get
        Set(ByVal value As String)
            Me._JVLinkLastTimeCov = value
        End Set
    End Property
    Public Property JVLinkLastTimeRT() As String
        Get
            Return Me._JVLinkLastTimeRT
        End Get
        Set(ByVal value As String)
            Me._JVLinkLastTimeRT = value
        End Set
    End Property
    Public Property RootDir() As String
        Get
            Return Me._RootDir
        End Get
        Set(ByVal value As String)
            Me._RootDir = value
        End Set
    End Property


    Public Property DontHideTabShowDays() As Boolean
        Get
            Return Me._DontHideTabShowDays
        End Get
        Set(ByVal value As Boolean)
            Me._DontHideTabShowDays = value
        End Set
    End Property


    Public Property MainTop() As Long
        Get
            Return Me._MainTop
        End Get
        Set(ByVal value As Long)
            Me._MainTop = value
        End Set
    End Property

    Public Property MainLeft() As Long
        Get
            Return Me._MainLeft
        End Get
        Set(ByVal value As Long)
            Me._MainLeft = value
        End Set
    End Property

    Public Property MainHeight() As Long
        Get
            Return Me._MainHeight
        End Get
        Set(ByVal value As Long)
            Me._MainHeight = value
        End Set
    End Property

    Public Property MainWidth() As Long
        Get
            Return Me._MainWidth
        End Get
        Set(ByVal value As Long)
            Me._MainWidth = value
        End Set
    End Property

    Public Property MiningGetCount() As Long
        Get
            Return Me._MiningGetCount
        End Get
        Set(ByVal value As Long)
            Me._MiningGetCount = value
        End Set
    End Property

#End Region

End Class
