''' <summary>
''' Adds no data or behavior to ApplicationException. Its four constructors pass nothing, a message,
''' a message with an inner exception, or serialization state straight to the matching base
''' constructors.
''' </summary>
Public Class JVLinkException
    Inherits System.ApplicationException
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal Message As String)
        MyBase.New(Message)
    End Sub

    Public Sub New(ByVal Message As String, ByVal Inner As Exception)
        MyBase.New(Message, Inner)
    End Sub

    Public Sub New(ByVal Info As System.Runtime.Serialization.SerializationInfo, ByVal Context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(Info, Context)
    End Sub
End Class
