Namespace ServiceProxy
''' <summary>
''' Calls a WCF endpoint without a generated proxy. Invoke serializes a typed request with
''' XmlSerializer, sends it on a request channel built from the binding, and deserializes the reply
''' body into the response type.
''' </summary>
Public Class CFClientBase(Of T)
    Private oBinding As System.ServiceModel.Channels.Binding
    Private oAddress As System.ServiceModel.EndpointAddress
    ''' <summary>
    ''' Passed to BuildChannelFactory on every Invoke. Derived classes fill it through Parameters
    ''' before calling Invoke.
    ''' </summary>
    Private oParameters As New System.ServiceModel.Channels.BindingParameterCollection()

    Public Class CFInvokeInfo
        Public Action As String
        Public ReplyAction As String
        Public RequestIsWrapped As Boolean
        Public ResponseIsWrapped As Boolean
    End Class

    Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal address As System.ServiceModel.EndpointAddress)
        oBinding = binding
        oAddress = address
    End Sub

    Protected ReadOnly Property Parameters() As System.ServiceModel.Channels.BindingParameterCollection
        Get
            Return oParameters
        End Get
    End Property

    ''' <summary>
    ''' A new channel factory and channel are built for each call and closed when it ends, so no
    ''' connection is kept between calls. A fault reply surfaces as CFFaultException carrying the
    ''' fault's reason text.
    ''' </summary>
    Protected Function Invoke(Of TRequest, TResponse)(ByVal info As CFInvokeInfo, ByVal request As TRequest) As TResponse
        Dim oStream As New System.IO.MemoryStream()
        Dim oWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(oStream)
        Call New System.Xml.Serialization.XmlSerializer(GetType(TRequest)).Serialize(oWriter, request)
        ' Closing the writer flushes it into the stream. Rewinding then lets the reader built for
        ' the message body start at the first byte.
        oWriter.Close()
        oStream.Position = 0
        Dim oFactory As System.ServiceModel.Channels.IChannelFactory(Of System.ServiceModel.Channels.IRequestChannel) = oBinding.BuildChannelFactory(Of System.ServiceModel.Channels.IRequestChannel)(oParameters)
        ' Under Mono the channel may post its reply callback to the caller's WinForms context,
        ' which this blocking call holds: the request runs without it.
        Dim oContext As System.Threading.SynchronizationContext = System.Threading.SynchronizationContext.Current
        oFactory.Open()
        Try
            ' The context is cleared only after the factory opens and is restored in Finally, so
            ' the caller's context is back in place on success, fault or exception.
            System.Threading.SynchronizationContext.SetSynchronizationContext(Nothing)
            Dim oChannel As System.ServiceModel.Channels.IRequestChannel = oFactory.CreateChannel(oAddress)
            oChannel.Open()
            ' info.Action becomes the message's action header, and the serialized request is the
            ' message body.
            Dim oReply As System.ServiceModel.Channels.Message = oChannel.Request(System.ServiceModel.Channels.Message.CreateMessage(oBinding.MessageVersion, info.Action, System.Xml.XmlReader.Create(oStream)))
            If oReply.IsFault Then
                ' Integer.MaxValue is the largest fault size read. GetMatchingTranslation picks
                ' the reason text for the current culture.
                Throw New CFFaultException(System.ServiceModel.Channels.MessageFault.CreateFault(oReply, Integer.MaxValue).Reason.GetMatchingTranslation().Text)
            End If
            Return CType(New System.Xml.Serialization.XmlSerializer(GetType(TResponse)).Deserialize(oReply.GetReaderAtBodyContents()), TResponse)
        Finally
            System.Threading.SynchronizationContext.SetSynchronizationContext(oContext)
            ' Closing the factory also closes the channel it created.
            oFactory.Close()
        End Try
    End Function

    Public Shared Function IsSecureMessageBinding(ByVal binding As System.ServiceModel.Channels.Binding) As Boolean
        ' True when the binding's elements include a SecurityBindingElement, that is,
        ' message-level security.
        Return binding.CreateBindingElements().Find(Of System.ServiceModel.Channels.SecurityBindingElement)() IsNot Nothing
    End Function

    Public Shared Sub ApplyProtection(ByVal action As String, ByVal parts As System.ServiceModel.Security.ScopedMessagePartSpecification, ByVal protection As Boolean)
        ' MessagePartSpecification(True) marks the body for protection under this action. A False
        ' flag leaves parts unchanged.
        If protection Then parts.AddParts(New System.ServiceModel.Security.MessagePartSpecification(True), action)
    End Sub
End Class
End Namespace
