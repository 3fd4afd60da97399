Imports System


''' <summary>
''' The root element name and namespace must match what the service expects. Changing these
''' attribute values breaks the call even if the class name stays.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlRootAttribute("PGetString", [Namespace]:="http://tempuri.org/")>  _
Public Class PGetStringRequest
    
    ''' <summary>
    ''' With IsNullable, a Nothing value is sent as a nil element instead of being left out.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=0, IsNullable:=true)>  _
    Public sDBName As String
    
    ''' <summary>
    ''' XmlSerializer needs a public parameterless constructor to rebuild the message.
    ''' </summary>
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal sDBName As String)
        MyBase.New
        Me.sDBName = sDBName
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlRootAttribute("PGetStringResponse", [Namespace]:="http://tempuri.org/")>  _
Public Class PGetStringResponse
    
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=0, IsNullable:=true)>  _
    Public PGetStringResult As String
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal PGetStringResult As String)
        MyBase.New
        Me.PGetStringResult = PGetStringResult
    End Sub
End Class

''' <summary>
''' There are no fields, so the request is just an empty PGetLicenceInfo element.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlRootAttribute("PGetLicenceInfo", [Namespace]:="http://tempuri.org/")>  _
Public Class PGetLicenceInfoRequest
    
    Public Sub New()
        MyBase.New
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlRootAttribute("PGetLicenceInfoResponse", [Namespace]:="http://tempuri.org/")>  _
Public Class PGetLicenceInfoResponse
    
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=0, IsNullable:=true)>  _
    Public PGetLicenceInfoResult As String
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal PGetLicenceInfoResult As String)
        MyBase.New
        Me.PGetLicenceInfoResult = PGetLicenceInfoResult
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlRootAttribute("PGetUserCount", [Namespace]:="http://tempuri.org/")>  _
Public Class PGetUserCountRequest
    
    Public Sub New()
        MyBase.New
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlRootAttribute("PGetUserCountResponse", [Namespace]:="http://tempuri.org/")>  _
Public Class PGetUserCountResponse
    
    ''' <summary>
    ''' This is not nullable. If the element is missing, the value stays 0, which looks the same
    ''' as a real count of zero.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=0)>  _
    Public PGetUserCountResult As Integer
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal PGetUserCountResult As Integer)
        MyBase.New
        Me.PGetUserCountResult = PGetUserCountResult
    End Sub
End Class
