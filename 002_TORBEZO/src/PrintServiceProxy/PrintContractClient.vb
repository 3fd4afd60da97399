' Client proxy for a print service with two operations, ticket printing and Excel printing, that
' each return a Boolean. Each public operation packs its arguments into a request class, and that
' class's XML serialization attributes fix the element names, namespace and order. A private
' overload then sets the action and reply action names on an invoke info object and passes both to
' the inherited Invoke. The Boolean result is read back out of the matching response class. The
' constructors take a binding and an address and then register message protection requirements for
' secure bindings. CFFaultException holds a fault text on top of a CommunicationException.
Option Strict Off
Option Explicit On
Imports System
Imports System.ServiceModel
Imports System.ServiceModel.Channels
Imports TORBEZO.PrintServiceProxy
Imports TORBEZO.ServiceProxy


Namespace PrintServiceProxy
    ''' <summary>
    ''' The base constructor is called without a message, so the fault text is available only
    ''' through FaultMessage and not through the inherited Message property.
    ''' </summary>
    Public Class CFFaultException
        Inherits CommunicationException
        
        ''' <summary>
        ''' Set once by the constructor and exposed read-only, so the text cannot change after the
        ''' exception is created.
        ''' </summary>
        Private _faultMessage As String
        
        Public Sub New(ByVal faultMessage As String)
            MyBase.New()
            Me._faultMessage = faultMessage
        End Sub
        
        Public ReadOnly Property FaultMessage() As String
            Get
                Return Me._faultMessage
            End Get
        End Property
    End Class
End Namespace

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Xml.Serialization.XmlRootAttribute(ElementName:="PTicketPrint", [Namespace]:="http://tempuri.org/"),  _
 System.Diagnostics.DebuggerStepThroughAttribute  _
> _
Public Class PTicketPrintRequest
    
    ''' <summary>
    ''' No ElementName is given, so the field name itself becomes the XML element name, and renaming
    ''' it changes the message on the wire; Order 0 places it before sPrintText.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=0)>  _
    Public iPrnID As Integer
    
    ''' <summary>
    ''' IsNullable true means a Nothing text is still written as an element marked nil rather than
    ''' being left out.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, [Namespace]:="http://tempuri.org/", Order:=1)>  _
    Public sPrintText As String
    
    ''' <summary>
    ''' A public parameterless constructor is required for XmlSerializer to create the object when
    ''' deserializing.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    
    Public Sub New(ByVal iPrnID As Integer, ByVal sPrintText As String)
        MyBase.New()
        Me.iPrnID = iPrnID
        Me.sPrintText = sPrintText
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Xml.Serialization.XmlRootAttribute(ElementName:="PTicketPrintResponse", [Namespace]:="http://tempuri.org/"),  _
 System.Diagnostics.DebuggerStepThroughAttribute  _
> _
Public Class PTicketPrintResponse
    
    ''' <summary>
    ''' The service's reply must contain an element with exactly this field name in this namespace,
    ''' or the value stays False.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=0)>  _
    Public PTicketPrintResult As Boolean
    
    Public Sub New()
        MyBase.New()
    End Sub
    
    Public Sub New(ByVal PTicketPrintResult As Boolean)
        MyBase.New()
        Me.PTicketPrintResult = PTicketPrintResult
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Xml.Serialization.XmlRootAttribute(ElementName:="PExcelPrint", [Namespace]:="http://tempuri.org/"),  _
 System.Diagnostics.DebuggerStepThroughAttribute  _
> _
Public Class PExcelPrintRequest
    
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=0)>  _
    Public iBillID As Integer
    
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=1)>  _
    Public iFunctionID As Integer
    
    ''' <summary>
    ''' The array is written as a wrapper element named iDALPara holding one child per integer in
    ''' the arrays namespace; a Nothing array becomes a nil wrapper, while individual items may not
    ''' be nil.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayAttribute(IsNullable:=true, [Namespace]:="http://tempuri.org/", Order:=2),  _
     System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false, [Namespace]:="http://schemas.microsoft.com/2003/10/Serialization/Arrays")>  _
    Public iDALPara() As Integer
    
    Public Sub New()
        MyBase.New()
    End Sub
    
    Public Sub New(ByVal iBillID As Integer, ByVal iFunctionID As Integer, ByVal iDALPara() As Integer)
        MyBase.New()
        Me.iBillID = iBillID
        Me.iFunctionID = iFunctionID
        Me.iDALPara = iDALPara
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Xml.Serialization.XmlRootAttribute(ElementName:="PExcelPrintResponse", [Namespace]:="http://tempuri.org/"),  _
 System.Diagnostics.DebuggerStepThroughAttribute  _
> _
Public Class PExcelPrintResponse
    
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=0)>  _
    Public PExcelPrintResult As Boolean
    
    Public Sub New()
        MyBase.New()
    End Sub
    
    Public Sub New(ByVal PExcelPrintResult As Boolean)
        MyBase.New()
        Me.PExcelPrintResult = PExcelPrintResult
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute  _
> _
Public Class PrintContractClient
    Inherits CFClientBase(Of IPrintContract)
    Implements IPrintContract
    
    ''' <summary>
    ''' This is a public shared field, so replacing it affects every PrintContractClient later built
    ''' with the parameterless constructor, but not clients that already exist.
    ''' </summary>
    Public Shared EndpointAddress As System.ServiceModel.EndpointAddress = New System.ServiceModel.EndpointAddress("http://localhost:1300/TSPrinter")
    
    ''' <summary>
    ''' Uses the plain SOAP 1.1 over HTTP binding from CreateDefaultBinding together with the shared
    ''' endpoint address.
    ''' </summary>
    Public Sub New()
        Me.New(PrintContractClient.CreateDefaultBinding(), PrintContractClient.EndpointAddress)
    End Sub
    
    Public Sub New(ByVal binding As Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
        MyBase.New(binding, remoteAddress)
        ' Runs after the base constructor and inspects the same binding the caller supplied, so
        ' protection is added only for bindings that the base class reports as securing messages.
        addProtectionRequirements(binding)
    End Sub
    
    Private Function PTicketPrint(ByVal request As PTicketPrintRequest) As PTicketPrintResponse
        ' A fresh invoke info is created on every call, so the settings of one call cannot carry
        ' over into the next.
        Dim invokeInfo As CFClientBase(Of IPrintContract).CFInvokeInfo = New CFClientBase(Of IPrintContract).CFInvokeInfo
        ' Action and ReplyAction must match the service contract's names exactly;
        ' addProtectionRequirements also uses these strings as keys.
        invokeInfo.Action = "http://tempuri.org/IPrintContract/PTicketPrint"
        ' Both flags are true because the arguments travel inside a PTicketPrint wrapper element
        ' and the result comes back inside PTicketPrintResponse.
        invokeInfo.RequestIsWrapped = true
        invokeInfo.ReplyAction = "http://tempuri.org/IPrintContract/PTicketPrintResponse"
        invokeInfo.ResponseIsWrapped = true
        Dim response As PTicketPrintResponse = Me.Invoke(Of PTicketPrintRequest, PTicketPrintResponse)(invokeInfo, request)
        Return response
    End Function
    
    Public Function PTicketPrint(ByVal iPrnID As Integer, ByVal sPrintText As String) As Boolean Implements IPrintContract.PTicketPrint
        Dim request As PTicketPrintRequest = New PTicketPrintRequest(iPrnID, sPrintText)
        Dim response As PTicketPrintResponse = Me.PTicketPrint(request)
        ' Only the Boolean is returned to the caller; the response object itself is discarded.
        Return response.PTicketPrintResult
    End Function
    
    Private Function PExcelPrint(ByVal request As PExcelPrintRequest) As PExcelPrintResponse
        Dim invokeInfo As CFClientBase(Of IPrintContract).CFInvokeInfo = New CFClientBase(Of IPrintContract).CFInvokeInfo
        ' Same pattern as PTicketPrint, with the PExcelPrint action names.
        invokeInfo.Action = "http://tempuri.org/IPrintContract/PExcelPrint"
        invokeInfo.RequestIsWrapped = true
        invokeInfo.ReplyAction = "http://tempuri.org/IPrintContract/PExcelPrintResponse"
        invokeInfo.ResponseIsWrapped = true
        Dim response As PExcelPrintResponse = Me.Invoke(Of PExcelPrintRequest, PExcelPrintResponse)(invokeInfo, request)
        Return response
    End Function
    
    Public Function PExcelPrint(ByVal iBillID As Integer, ByVal iFunctionID As Integer, ByVal iDALPara() As Integer) As Boolean Implements IPrintContract.PExcelPrint
        ' The array is passed by reference without copying, so a caller's later changes to it
        ' before the call serializes would be sent.
        Dim request As PExcelPrintRequest = New PExcelPrintRequest(iBillID, iFunctionID, iDALPara)
        Dim response As PExcelPrintResponse = Me.PExcelPrint(request)
        Return response.PExcelPrintResult
    End Function
    
    Public Shared Function CreateDefaultBinding() As Channels.Binding
        ' Encoding is added before transport because a CustomBinding requires the transport
        ' element to come last.
        Dim result As Channels.CustomBinding = New Channels.CustomBinding
        ' SOAP 11 has no WS-Addressing, which means that with this default binding the wildcard
        ' branch in addProtectionRequirements would be the one taken.
        result.Elements.Add(New Channels.TextMessageEncodingBindingElement(Channels.MessageVersion.Soap11, System.Text.Encoding.UTF8))
        result.Elements.Add(New Channels.HttpTransportBindingElement())
        Return result
    End Function
    
    Private Sub addProtectionRequirements(ByVal binding As Channels.Binding)
        ' Returns without changing Parameters when the binding is not secure, so plain bindings
        ' get no protection requirements.
        If (CFClientBase(Of IPrintContract).IsSecureMessageBinding(binding) = false) Then
            Return
        End If
        Dim requirements As System.ServiceModel.Security.ChannelProtectionRequirements = New System.ServiceModel.Security.ChannelProtectionRequirements
        ' Incoming signature and encryption parts are keyed by the two request actions.
        CFClientBase(Of IPrintContract).ApplyProtection("http://tempuri.org/IPrintContract/PTicketPrint", requirements.IncomingSignatureParts, true)
        CFClientBase(Of IPrintContract).ApplyProtection("http://tempuri.org/IPrintContract/PTicketPrint", requirements.IncomingEncryptionParts, true)
        CFClientBase(Of IPrintContract).ApplyProtection("http://tempuri.org/IPrintContract/PExcelPrint", requirements.IncomingSignatureParts, true)
        CFClientBase(Of IPrintContract).ApplyProtection("http://tempuri.org/IPrintContract/PExcelPrint", requirements.IncomingEncryptionParts, true)
        ' Without an addressing version, a wildcard action covers the outgoing parts instead of
        ' naming the two reply actions.
        If (binding.MessageVersion.Addressing Is AddressingVersion.None) Then
            CFClientBase(Of IPrintContract).ApplyProtection("*", requirements.OutgoingSignatureParts, true)
            CFClientBase(Of IPrintContract).ApplyProtection("*", requirements.OutgoingEncryptionParts, true)
        Else
            CFClientBase(Of IPrintContract).ApplyProtection("http://tempuri.org/IPrintContract/PTicketPrintResponse", requirements.OutgoingSignatureParts, true)
            CFClientBase(Of IPrintContract).ApplyProtection("http://tempuri.org/IPrintContract/PTicketPrintResponse", requirements.OutgoingEncryptionParts, true)
            CFClientBase(Of IPrintContract).ApplyProtection("http://tempuri.org/IPrintContract/PExcelPrintResponse", requirements.OutgoingSignatureParts, true)
            CFClientBase(Of IPrintContract).ApplyProtection("http://tempuri.org/IPrintContract/PExcelPrintResponse", requirements.OutgoingEncryptionParts, true)
        End If
        ' The requirements object is added to Parameters only after every action has been applied
        ' to it, so one object carries the settings for both operations.
        Me.Parameters.Add(requirements)
    End Sub
End Class
