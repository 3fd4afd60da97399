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
        ' Runs only the Object constructor, so every field keeps its default (Nothing for the
        ' string) until a caller or the deserializer sets it.
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' Like every field-setting constructor in this file, this one takes its arguments in the
    ''' fields' Order sequence and only assigns them. Nothing is checked, so Nothing, an empty
    ''' string or a negative number goes into the message unchanged.
    ''' </summary>
    Public Sub New(ByVal sDBName As String)
        MyBase.New
        Me.sDBName = sDBName
    End Sub
End Class

''' <summary>
''' Each reply's root name is its request's root name with Response appended, for example PGetString
''' and PGetStringResponse. Every pair in this file follows that pattern. Reading a reply whose root
''' name or namespace differs makes XmlSerializer throw rather than return an empty object.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlRootAttribute("PGetStringResponse", [Namespace]:="http://tempuri.org/")>  _
Public Class PGetStringResponse
    
    ''' <summary>
    ''' Because IsNullable is set, a Nothing result arrives as a nil element and reads back as
    ''' Nothing, while an empty string arrives as an empty element and reads back as "". Code that
    ''' reads this field has to handle both.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=0, IsNullable:=true)>  _
    Public PGetStringResult As String
    
    ''' <summary>
    ''' Deserialization builds the object with this constructor and then fills the field, so a reply
    ''' that lacks the element leaves PGetStringResult at Nothing.
    ''' </summary>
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

''' <summary>
''' Carries one nillable string, handled like PGetStringResult, so Nothing and an empty string stay
''' distinct on the wire.
''' </summary>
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

''' <summary>
''' Like PGetLicenceInfoRequest, this has no fields, so its XML differs from that request only in
''' the root element name.
''' </summary>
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
    
    ''' <summary>
    ''' The argument is stored as is; an Integer cannot be Nothing, so some count, 0 included, is
    ''' always written when this object is serialized.
    ''' </summary>
    Public Sub New(ByVal PGetUserCountResult As Integer)
        MyBase.New
        Me.PGetUserCountResult = PGetUserCountResult
    End Sub
End Class

''' <summary>
''' Sends one string and gets back a plain Boolean in PCheckUserCountResponse.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlRootAttribute("PCheckUserCount", [Namespace]:="http://tempuri.org/")>  _
Public Class PCheckUserCountRequest
    
    ''' <summary>
    ''' Nothing is sent as a nil element, while "" is sent as an empty element, so the two produce
    ''' different XML.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=0, IsNullable:=true)>  _
    Public sMachine As String
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal sMachine As String)
        MyBase.New
        Me.sMachine = sMachine
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlRootAttribute("PCheckUserCountResponse", [Namespace]:="http://tempuri.org/")>  _
Public Class PCheckUserCountResponse
    
    ''' <summary>
    ''' Boolean without IsNullable: the value is always written, and a reply missing this element
    ''' reads back as False, which looks the same as a real False answer.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=0)>  _
    Public PCheckUserCountResult As Boolean
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal PCheckUserCountResult As Boolean)
        MyBase.New
        Me.PCheckUserCountResult = PCheckUserCountResult
    End Sub
End Class

''' <summary>
''' Elements go out in Order 0 to 3. XmlSerializer requires that once any member of a type has an
''' Order, every serialized member has one, and it throws when the serializer is built otherwise, so
''' a field added here needs an Order too.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlRootAttribute("PTestData", [Namespace]:="http://tempuri.org/")>  _
Public Class PTestDataRequest
    
    ''' <summary>
    ''' Each of the three strings is sent as nil when it is Nothing, so a caller that passes Nothing
    ''' and one that passes "" produce different requests.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=0, IsNullable:=true)>  _
    Public sVTName As String
    
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=1, IsNullable:=true)>  _
    Public sFields As String
    
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=2, IsNullable:=true)>  _
    Public sVSelectCondition As String
    
    ''' <summary>
    ''' PSelectDataRequest puts its iDALPara array at Order 3, but here the fourth element is a
    ''' single Integer. Being a value type, it is always written, 0 included.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=3)>  _
    Public iDBAccID As Integer
    
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' sVTName, sFields and sVSelectCondition are all String, so swapping two arguments compiles
    ''' and sends each value in the other's element.
    ''' </summary>
    Public Sub New(ByVal sVTName As String, ByVal sFields As String, ByVal sVSelectCondition As String, ByVal iDBAccID As Integer)
        MyBase.New
        Me.sVTName = sVTName
        Me.sFields = sFields
        Me.sVSelectCondition = sVSelectCondition
        Me.iDBAccID = iDBAccID
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlRootAttribute("PTestDataResponse", [Namespace]:="http://tempuri.org/")>  _
Public Class PTestDataResponse
    
    ''' <summary>
    ''' DataSet implements IXmlSerializable, so it writes and reads its own XML inside this element,
    ''' and the attribute only fixes the element's name, namespace and position. A Nothing result
    ''' travels as nil and reads back as Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=0, IsNullable:=true)>  _
    Public PTestDataResult As System.Data.DataSet
    
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' Assignment keeps a reference to the caller's DataSet, not a copy, so changes made to it
    ''' before serialization show up in the message.
    ''' </summary>
    Public Sub New(ByVal PTestDataResult As System.Data.DataSet)
        MyBase.New
        Me.PTestDataResult = PTestDataResult
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlRootAttribute("PRunCmd", [Namespace]:="http://tempuri.org/")>  _
Public Class PRunCmdRequest
    
    ''' <summary>
    ''' Sent as nillable text; the type puts no limit on its length or content.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=0, IsNullable:=true)>  _
    Public sCom As String
    
    ''' <summary>
    ''' XmlArrayAttribute wraps the items in an iDALPara element in the tempuri namespace, while
    ''' each Integer item is written as an int element in the serialization Arrays namespace. For
    ''' example, {3, 7} goes out as two int items. With IsNullable on the wrapper, a Nothing array
    ''' becomes a nil element and a zero-length array becomes an empty one, so the two stay
    ''' distinguishable.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayAttribute([Namespace]:="http://tempuri.org/", Order:=1, IsNullable:=true),  _
     System.Xml.Serialization.XmlArrayItemAttribute([Namespace]:="http://schemas.microsoft.com/2003/10/Serialization/Arrays", IsNullable:=false)>  _
    Public iDALPara() As Integer
    
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' The array is stored by reference, so changing its elements after construction changes what
    ''' gets sent.
    ''' </summary>
    Public Sub New(ByVal sCom As String, ByVal iDALPara As Integer())
        MyBase.New
        Me.sCom = sCom
        Me.iDALPara = iDALPara
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlRootAttribute("PRunCmdResponse", [Namespace]:="http://tempuri.org/")>  _
Public Class PRunCmdResponse
    
    ''' <summary>
    ''' Same DataSet handling as PTestDataResult: nil for Nothing, otherwise the DataSet's own XML.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=0, IsNullable:=true)>  _
    Public PRunCmdResult As System.Data.DataSet
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal PRunCmdResult As System.Data.DataSet)
        MyBase.New
        Me.PRunCmdResult = PRunCmdResult
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlRootAttribute("PSelectData", [Namespace]:="http://tempuri.org/")>  _
Public Class PSelectDataRequest
    
    ''' <summary>
    ''' The first three elements match PTestDataRequest field for field, so the two messages differ
    ''' only at Order 3 and in their root names.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=0, IsNullable:=true)>  _
    Public sVTName As String
    
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=1, IsNullable:=true)>  _
    Public sFields As String
    
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=2, IsNullable:=true)>  _
    Public sVSelectCondition As String
    
    ''' <summary>
    ''' Same wrapper and item rules as iDALPara in PRunCmdRequest: a nil wrapper for Nothing, an
    ''' empty wrapper for a zero-length array.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayAttribute([Namespace]:="http://tempuri.org/", Order:=3, IsNullable:=true),  _
     System.Xml.Serialization.XmlArrayItemAttribute([Namespace]:="http://schemas.microsoft.com/2003/10/Serialization/Arrays", IsNullable:=false)>  _
    Public iDALPara() As Integer
    
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' Three String arguments in a row: passing them in the wrong order still compiles, and the
    ''' values land in the wrong elements.
    ''' </summary>
    Public Sub New(ByVal sVTName As String, ByVal sFields As String, ByVal sVSelectCondition As String, ByVal iDALPara As Integer())
        MyBase.New
        Me.sVTName = sVTName
        Me.sFields = sFields
        Me.sVSelectCondition = sVSelectCondition
        Me.iDALPara = iDALPara
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlRootAttribute("PSelectDataResponse", [Namespace]:="http://tempuri.org/")>  _
Public Class PSelectDataResponse
    
    ''' <summary>
    ''' A reply without this element leaves the field at Nothing, the same result as an explicit
    ''' nil, so the two cases cannot be told apart here.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=0, IsNullable:=true)>  _
    Public PSelectDataResult As System.Data.DataSet
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal PSelectDataResult As System.Data.DataSet)
        MyBase.New
        Me.PSelectDataResult = PSelectDataResult
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlRootAttribute("PBatchUpdatePOSBill", [Namespace]:="http://tempuri.org/")>  _
Public Class PBatchUpdatePOSBillRequest
    
    ''' <summary>
    ''' The three DataSets are separate elements at Orders 0 to 2. Any one of them can be Nothing
    ''' and is then sent as nil rather than left out, so all three positions are always present.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=0, IsNullable:=true)>  _
    Public UpDataSet1 As System.Data.DataSet
    
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=1, IsNullable:=true)>  _
    Public UpDataSet2 As System.Data.DataSet
    
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=2, IsNullable:=true)>  _
    Public UpDataSet3 As System.Data.DataSet
    
    ''' <summary>
    ''' Comes after the three DataSets at Order 3; its wrapper and items follow the same rules as
    ''' the other iDALPara arrays.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayAttribute([Namespace]:="http://tempuri.org/", Order:=3, IsNullable:=true),  _
     System.Xml.Serialization.XmlArrayItemAttribute([Namespace]:="http://schemas.microsoft.com/2003/10/Serialization/Arrays", IsNullable:=false)>  _
    Public iDALPara() As Integer
    
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' All three DataSet arguments share one type, so passing them in a different order compiles
    ''' but puts each DataSet in another element.
    ''' </summary>
    Public Sub New(ByVal UpDataSet1 As System.Data.DataSet, ByVal UpDataSet2 As System.Data.DataSet, ByVal UpDataSet3 As System.Data.DataSet, ByVal iDALPara As Integer())
        MyBase.New
        Me.UpDataSet1 = UpDataSet1
        Me.UpDataSet2 = UpDataSet2
        Me.UpDataSet3 = UpDataSet3
        Me.iDALPara = iDALPara
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlRootAttribute("PBatchUpdatePOSBillResponse", [Namespace]:="http://tempuri.org/")>  _
Public Class PBatchUpdatePOSBillResponse
    
    ''' <summary>
    ''' Integer result without IsNullable: always written on send, and 0 when the element is missing
    ''' on read.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=0)>  _
    Public PBatchUpdatePOSBillResult As Integer
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal PBatchUpdatePOSBillResult As Integer)
        MyBase.New
        Me.PBatchUpdatePOSBillResult = PBatchUpdatePOSBillResult
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlRootAttribute("PUploadBill", [Namespace]:="http://tempuri.org/")>  _
Public Class PUploadBillRequest
    
    ''' <summary>
    ''' UpDataSet1 to UpDataSet8 hold Orders 0 to 7 in numeric order, and the element sequence
    ''' follows those numbers. Inserting a DataSet between them means shifting the later Order
    ''' values, iDALPara's 8 included, to keep the existing sequence.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=0, IsNullable:=true)>  _
    Public UpDataSet1 As System.Data.DataSet
    
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=1, IsNullable:=true)>  _
    Public UpDataSet2 As System.Data.DataSet
    
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=2, IsNullable:=true)>  _
    Public UpDataSet3 As System.Data.DataSet
    
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=3, IsNullable:=true)>  _
    Public UpDataSet4 As System.Data.DataSet
    
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=4, IsNullable:=true)>  _
    Public UpDataSet5 As System.Data.DataSet
    
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=5, IsNullable:=true)>  _
    Public UpDataSet6 As System.Data.DataSet
    
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=6, IsNullable:=true)>  _
    Public UpDataSet7 As System.Data.DataSet
    
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=7, IsNullable:=true)>  _
    Public UpDataSet8 As System.Data.DataSet
    
    ''' <summary>
    ''' At Order 8 it follows all eight DataSets. A Nothing array goes out as nil, and an empty
    ''' array as an empty wrapper.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayAttribute([Namespace]:="http://tempuri.org/", Order:=8, IsNullable:=true),  _
     System.Xml.Serialization.XmlArrayItemAttribute([Namespace]:="http://schemas.microsoft.com/2003/10/Serialization/Arrays", IsNullable:=false)>  _
    Public iDALPara() As Integer
    
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' Eight DataSet arguments of the same type plus the array: only their position ties each one
    ''' to its element, so a misordered call compiles silently.
    ''' </summary>
    Public Sub New(ByVal UpDataSet1 As System.Data.DataSet, ByVal UpDataSet2 As System.Data.DataSet, ByVal UpDataSet3 As System.Data.DataSet, ByVal UpDataSet4 As System.Data.DataSet, ByVal UpDataSet5 As System.Data.DataSet, ByVal UpDataSet6 As System.Data.DataSet, ByVal UpDataSet7 As System.Data.DataSet, ByVal UpDataSet8 As System.Data.DataSet, ByVal iDALPara As Integer())
        MyBase.New
        Me.UpDataSet1 = UpDataSet1
        Me.UpDataSet2 = UpDataSet2
        Me.UpDataSet3 = UpDataSet3
        Me.UpDataSet4 = UpDataSet4
        Me.UpDataSet5 = UpDataSet5
        Me.UpDataSet6 = UpDataSet6
        Me.UpDataSet7 = UpDataSet7
        Me.UpDataSet8 = UpDataSet8
        Me.iDALPara = iDALPara
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlRootAttribute("PUploadBillResponse", [Namespace]:="http://tempuri.org/")>  _
Public Class PUploadBillResponse
    
    ''' <summary>
    ''' A missing element reads back as 0, the same as a real zero result.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=0)>  _
    Public PUploadBillResult As Integer
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal PUploadBillResult As Integer)
        MyBase.New
        Me.PUploadBillResult = PUploadBillResult
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlRootAttribute("PUpdate", [Namespace]:="http://tempuri.org/")>  _
Public Class PUpdateRequest
    
    ''' <summary>
    ''' The single-DataSet variant: one nillable DataSet at Order 0, then iDALPara at Order 1.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=0, IsNullable:=true)>  _
    Public UpDataSet As System.Data.DataSet
    
    <System.Xml.Serialization.XmlArrayAttribute([Namespace]:="http://tempuri.org/", Order:=1, IsNullable:=true),  _
     System.Xml.Serialization.XmlArrayItemAttribute([Namespace]:="http://schemas.microsoft.com/2003/10/Serialization/Arrays", IsNullable:=false)>  _
    Public iDALPara() As Integer
    
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' Both arguments are stored by reference; neither the DataSet nor the array is copied.
    ''' </summary>
    Public Sub New(ByVal UpDataSet As System.Data.DataSet, ByVal iDALPara As Integer())
        MyBase.New
        Me.UpDataSet = UpDataSet
        Me.iDALPara = iDALPara
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlRootAttribute("PUpdateResponse", [Namespace]:="http://tempuri.org/")>  _
Public Class PUpdateResponse
    
    ''' <summary>
    ''' Value type, so the result is always present on send and defaults to 0 on a reply that lacks
    ''' it.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=0)>  _
    Public PUpdateResult As Integer
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal PUpdateResult As Integer)
        MyBase.New
        Me.PUpdateResult = PUpdateResult
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlRootAttribute("PGetDataToFillOneDSByCon", [Namespace]:="http://tempuri.org/")>  _
Public Class PGetDataToFillOneDSByConRequest
    
    ''' <summary>
    ''' Unlike the Integer arrays, the string items are nillable: a Nothing entry is written as a
    ''' nil item instead of being skipped, so positions survive. For example, {"a", Nothing, "c"}
    ''' goes out as three string items, the second one nil.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayAttribute([Namespace]:="http://tempuri.org/", Order:=0, IsNullable:=true),  _
     System.Xml.Serialization.XmlArrayItemAttribute([Namespace]:="http://schemas.microsoft.com/2003/10/Serialization/Arrays", IsNullable:=true)>  _
    Public sCon() As String
    
    ''' <summary>
    ''' Same rules as sCon: the wrapper is nil when the array is Nothing, and each Nothing item is
    ''' kept as a nil item, so the item count always matches the array length.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayAttribute([Namespace]:="http://tempuri.org/", Order:=1, IsNullable:=true),  _
     System.Xml.Serialization.XmlArrayItemAttribute([Namespace]:="http://schemas.microsoft.com/2003/10/Serialization/Arrays", IsNullable:=true)>  _
    Public sTName() As String
    
    ''' <summary>
    ''' Integer items cannot be Nothing, so IsNullable:=false on the items changes nothing for
    ''' values; only the wrapper can be nil.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayAttribute([Namespace]:="http://tempuri.org/", Order:=2, IsNullable:=true),  _
     System.Xml.Serialization.XmlArrayItemAttribute([Namespace]:="http://schemas.microsoft.com/2003/10/Serialization/Arrays", IsNullable:=false)>  _
    Public iDALPara() As Integer
    
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' The two string arrays have the same type, so swapping sCon and sTName compiles and sends
    ''' each array under the other's name.
    ''' </summary>
    Public Sub New(ByVal sCon As String(), ByVal sTName As String(), ByVal iDALPara As Integer())
        MyBase.New
        Me.sCon = sCon
        Me.sTName = sTName
        Me.iDALPara = iDALPara
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlRootAttribute("PGetDataToFillOneDSByConResponse", [Namespace]:="http://tempuri.org/")>  _
Public Class PGetDataToFillOneDSByConResponse
    
    ''' <summary>
    ''' The reply carries one DataSet, written and read through its own XML, or nil when the service
    ''' returns Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=0, IsNullable:=true)>  _
    Public PGetDataToFillOneDSByConResult As System.Data.DataSet
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal PGetDataToFillOneDSByConResult As System.Data.DataSet)
        MyBase.New
        Me.PGetDataToFillOneDSByConResult = PGetDataToFillOneDSByConResult
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlRootAttribute("PUpdateBillWithDS4", [Namespace]:="http://tempuri.org/")>  _
Public Class PUpdateBillWithDS4Request
    
    ''' <summary>
    ''' UpDataSet1 to UpDataSet4 sit at Orders 0 to 3; each is nil when Nothing, so all four
    ''' positions are always sent.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=0, IsNullable:=true)>  _
    Public UpDataSet1 As System.Data.DataSet
    
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=1, IsNullable:=true)>  _
    Public UpDataSet2 As System.Data.DataSet
    
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=2, IsNullable:=true)>  _
    Public UpDataSet3 As System.Data.DataSet
    
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=3, IsNullable:=true)>  _
    Public UpDataSet4 As System.Data.DataSet
    
    ''' <summary>
    ''' Boolean with no IsNullable: False is written explicitly, not left out.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=4)>  _
    Public bCodeModify As Boolean
    
    ''' <summary>
    ''' iBillNum also appears in PUpdateBillWithDS4Response, so a value goes to the service here and
    ''' a value comes back there.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=5)>  _
    Public iBillNum As Integer
    
    ''' <summary>
    ''' sMyErrCode is in both the request and the reply, nillable in each; Nothing is sent as nil.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=6, IsNullable:=true)>  _
    Public sMyErrCode As String
    
    ''' <summary>
    ''' Written as true or false on every send, since Boolean cannot be Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=7)>  _
    Public bPrint As Boolean
    
    ''' <summary>
    ''' The array sits at Order 8, between the scalar bPrint and iPrint; the element sequence
    ''' follows the Order numbers, not the grouping of the fields.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayAttribute([Namespace]:="http://tempuri.org/", Order:=8, IsNullable:=true),  _
     System.Xml.Serialization.XmlArrayItemAttribute([Namespace]:="http://schemas.microsoft.com/2003/10/Serialization/Arrays", IsNullable:=false)>  _
    Public iDALPara() As Integer
    
    ''' <summary>
    ''' Last element at Order 9; as an Integer it is always written, 0 included.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=9)>  _
    Public iPrint As Integer
    
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' bCodeModify and bPrint are both Boolean, and iBillNum and iPrint are both Integer, so
    ''' swapping either pair compiles and sends the values in the wrong elements.
    ''' </summary>
    Public Sub New(ByVal UpDataSet1 As System.Data.DataSet, ByVal UpDataSet2 As System.Data.DataSet, ByVal UpDataSet3 As System.Data.DataSet, ByVal UpDataSet4 As System.Data.DataSet, ByVal bCodeModify As Boolean, ByVal iBillNum As Integer, ByVal sMyErrCode As String, ByVal bPrint As Boolean, ByVal iDALPara As Integer(), ByVal iPrint As Integer)
        MyBase.New
        Me.UpDataSet1 = UpDataSet1
        Me.UpDataSet2 = UpDataSet2
        Me.UpDataSet3 = UpDataSet3
        Me.UpDataSet4 = UpDataSet4
        Me.bCodeModify = bCodeModify
        Me.iBillNum = iBillNum
        Me.sMyErrCode = sMyErrCode
        Me.bPrint = bPrint
        Me.iDALPara = iDALPara
        Me.iPrint = iPrint
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlRootAttribute("PUpdateBillWithDS4Response", [Namespace]:="http://tempuri.org/")>  _
Public Class PUpdateBillWithDS4Response
    
    ''' <summary>
    ''' The method's own result comes first at Order 0, followed by the returned iBillNum and
    ''' sMyErrCode.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=0)>  _
    Public PUpdateBillWithDS4Result As Integer
    
    ''' <summary>
    ''' The caller must read the returned bill number from this object; the request object's
    ''' iBillNum is not changed by the reply.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=1)>  _
    Public iBillNum As Integer
    
    ''' <summary>
    ''' Nillable, so a nil or missing element reads back as Nothing and an empty element as "";
    ''' callers checking for an error text need to handle both.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=2, IsNullable:=true)>  _
    Public sMyErrCode As String
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal PUpdateBillWithDS4Result As Integer, ByVal iBillNum As Integer, ByVal sMyErrCode As String)
        MyBase.New
        Me.PUpdateBillWithDS4Result = PUpdateBillWithDS4Result
        Me.iBillNum = iBillNum
        Me.sMyErrCode = sMyErrCode
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlRootAttribute("PTestPrint", [Namespace]:="http://tempuri.org/")>  _
Public Class PTestPrintRequest
    
    ''' <summary>
    ''' A Nothing text is sent as nil rather than omitted.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=0, IsNullable:=true)>  _
    Public sPrintText As String
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal sPrintText As String)
        MyBase.New
        Me.sPrintText = sPrintText
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlRootAttribute("PTestPrintResponse", [Namespace]:="http://tempuri.org/")>  _
Public Class PTestPrintResponse
    
    ''' <summary>
    ''' Nillable string reply: Nothing for nil or a missing element, "" for an empty one.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=0, IsNullable:=true)>  _
    Public PTestPrintResult As String
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal PTestPrintResult As String)
        MyBase.New
        Me.PTestPrintResult = PTestPrintResult
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlRootAttribute("PPrint", [Namespace]:="http://tempuri.org/")>  _
Public Class PPrintRequest
    
    ''' <summary>
    ''' Integer bill identifier at Order 0, always written, even when it is 0.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=0)>  _
    Public iBillID As Integer
    
    <System.Xml.Serialization.XmlArrayAttribute([Namespace]:="http://tempuri.org/", Order:=1, IsNullable:=true),  _
     System.Xml.Serialization.XmlArrayItemAttribute([Namespace]:="http://schemas.microsoft.com/2003/10/Serialization/Arrays", IsNullable:=false)>  _
    Public iDALPara() As Integer
    
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' iDALPara is stored by reference, so the caller's array is what gets serialized.
    ''' </summary>
    Public Sub New(ByVal iBillID As Integer, ByVal iDALPara As Integer())
        MyBase.New
        Me.iBillID = iBillID
        Me.iDALPara = iDALPara
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlRootAttribute("PPrintResponse", [Namespace]:="http://tempuri.org/")>  _
Public Class PPrintResponse
    
    ''' <summary>
    ''' A missing element and an explicit nil both read back as Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=0, IsNullable:=true)>  _
    Public PPrintResult As String
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal PPrintResult As String)
        MyBase.New
        Me.PPrintResult = PPrintResult
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlRootAttribute("PSetPrintName", [Namespace]:="http://tempuri.org/")>  _
Public Class PSetPrintNameRequest
    
    ''' <summary>
    ''' The only element in the request; it is sent as nil when Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=0, IsNullable:=true)>  _
    Public sName As String
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal sName As String)
        MyBase.New
        Me.sName = sName
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlRootAttribute("PSetPrintNameResponse", [Namespace]:="http://tempuri.org/")>  _
Public Class PSetPrintNameResponse
    
    ''' <summary>
    ''' Handled like the other nillable string results in this file.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=0, IsNullable:=true)>  _
    Public PSetPrintNameResult As String
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal PSetPrintNameResult As String)
        MyBase.New
        Me.PSetPrintNameResult = PSetPrintNameResult
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlRootAttribute("PGetBasicData", [Namespace]:="http://tempuri.org/")>  _
Public Class PGetBasicDataRequest
    
    ''' <summary>
    ''' sAccount is nillable, and the three Integers that follow at Orders 1 to 3 are always
    ''' written, so 0 is sent explicitly for any of them left unset.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=0, IsNullable:=true)>  _
    Public sAccount As String
    
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=1)>  _
    Public iDeptID As Integer
    
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=2)>  _
    Public iJMachineID As Integer
    
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=3)>  _
    Public iDay As Integer
    
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' The three Integer arguments share a type, so iDeptID, iJMachineID and iDay can be swapped
    ''' without a compile error.
    ''' </summary>
    Public Sub New(ByVal sAccount As String, ByVal iDeptID As Integer, ByVal iJMachineID As Integer, ByVal iDay As Integer)
        MyBase.New
        Me.sAccount = sAccount
        Me.iDeptID = iDeptID
        Me.iJMachineID = iJMachineID
        Me.iDay = iDay
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlRootAttribute("PGetBasicDataResponse", [Namespace]:="http://tempuri.org/")>  _
Public Class PGetBasicDataResponse
    
    ''' <summary>
    ''' DataType base64Binary sends the bytes as base64 text, four characters for every three bytes
    ''' rounded up, so a 1,000-byte result travels as 1,336 characters. Nothing goes as nil.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary", [Namespace]:="http://tempuri.org/", Order:=0, IsNullable:=true)>  _
    Public PGetBasicDataResult As Byte()
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal PGetBasicDataResult As Byte())
        MyBase.New
        Me.PGetBasicDataResult = PGetBasicDataResult
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlRootAttribute("PGetBasicDataFileLength", [Namespace]:="http://tempuri.org/")>  _
Public Class PGetBasicDataFileLengthRequest
    
    ''' <summary>
    ''' The fields, types and Orders are identical to PGetBasicDataRequest, so the two requests
    ''' differ only in their root element names.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=0, IsNullable:=true)>  _
    Public sAccount As String
    
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=1)>  _
    Public iDeptID As Integer
    
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=2)>  _
    Public iJMachineID As Integer
    
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=3)>  _
    Public iDay As Integer
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal sAccount As String, ByVal iDeptID As Integer, ByVal iJMachineID As Integer, ByVal iDay As Integer)
        MyBase.New
        Me.sAccount = sAccount
        Me.iDeptID = iDeptID
        Me.iJMachineID = iJMachineID
        Me.iDay = iDay
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlRootAttribute("PGetBasicDataFileLengthResponse", [Namespace]:="http://tempuri.org/")>  _
Public Class PGetBasicDataFileLengthResponse
    
    ''' <summary>
    ''' Long holds lengths above Integer's 2,147,483,647, so a value such as 3,000,000,000 fits
    ''' here. A missing element reads as 0.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=0)>  _
    Public PGetBasicDataFileLengthResult As Long
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal PGetBasicDataFileLengthResult As Long)
        MyBase.New
        Me.PGetBasicDataFileLengthResult = PGetBasicDataFileLengthResult
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlRootAttribute("PGetBasicDataFileByte", [Namespace]:="http://tempuri.org/")>  _
Public Class PGetBasicDataFileByteRequest
    
    ''' <summary>
    ''' This request carries only two Longs, lPosition and lByteLength; none of the account,
    ''' department, machine or day fields used by the two previous requests appear here.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=0)>  _
    Public lPosition As Long
    
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=1)>  _
    Public lByteLength As Long
    
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' Both arguments are Long, so swapping position and length compiles and sends each value in
    ''' the other's element.
    ''' </summary>
    Public Sub New(ByVal lPosition As Long, ByVal lByteLength As Long)
        MyBase.New
        Me.lPosition = lPosition
        Me.lByteLength = lByteLength
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlRootAttribute("PGetBasicDataFileByteResponse", [Namespace]:="http://tempuri.org/")>  _
Public Class PGetBasicDataFileByteResponse
    
    ''' <summary>
    ''' Base64 text on the wire, like PGetBasicDataResult; a nil element reads back as Nothing, and
    ''' a missing one also leaves Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary", [Namespace]:="http://tempuri.org/", Order:=0, IsNullable:=true)>  _
    Public PGetBasicDataFileByteResult As Byte()
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal PGetBasicDataFileByteResult As Byte())
        MyBase.New
        Me.PGetBasicDataFileByteResult = PGetBasicDataFileByteResult
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlRootAttribute("PJudgeExistGoodsAtt", [Namespace]:="http://tempuri.org/")>  _
Public Class PJudgeExistGoodsAttRequest
    
    ''' <summary>
    ''' An Integer at Order 0, always written, even when it is 0.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=0)>  _
    Public iGoodsID As Integer
    
    ''' <summary>
    ''' Here sCon is a single nillable string, unlike the string array of the same name in
    ''' PGetDataToFillOneDSByConRequest.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=1, IsNullable:=true)>  _
    Public sCon As String
    
    <System.Xml.Serialization.XmlArrayAttribute([Namespace]:="http://tempuri.org/", Order:=2, IsNullable:=true),  _
     System.Xml.Serialization.XmlArrayItemAttribute([Namespace]:="http://schemas.microsoft.com/2003/10/Serialization/Arrays", IsNullable:=false)>  _
    Public iDALPara() As Integer
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal iGoodsID As Integer, ByVal sCon As String, ByVal iDALPara As Integer())
        MyBase.New
        Me.iGoodsID = iGoodsID
        Me.sCon = sCon
        Me.iDALPara = iDALPara
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlRootAttribute("PJudgeExistGoodsAttResponse", [Namespace]:="http://tempuri.org/")>  _
Public Class PJudgeExistGoodsAttResponse
    
    ''' <summary>
    ''' Boolean result with no IsNullable: a reply missing this element reads as False, the same as
    ''' a real False.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=0)>  _
    Public PJudgeExistGoodsAttResult As Boolean
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal PJudgeExistGoodsAttResult As Boolean)
        MyBase.New
        Me.PJudgeExistGoodsAttResult = PJudgeExistGoodsAttResult
    End Sub
End Class
