' A communication exception that keeps a fault text given at construction and exposes it read-only
' through FaultMessage.
Imports System.ServiceModel

Namespace ServiceProxy
Public Class CFFaultException
    Inherits CommunicationException
    Private _faultMessage As String

    Public Sub New(ByVal faultMessage As String)
        _faultMessage = faultMessage
    End Sub

    Public ReadOnly Property FaultMessage() As String
        Get
            Return _faultMessage
        End Get
    End Property
End Class
End Namespace
