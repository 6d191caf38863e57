' Defines the SOAP message shapes a WCF client uses for a void call and for two signature-capture
' calls, one carrying TIFF image data and one carrying vector image data. Each message class is an
' unwrapped message contract holding a single Body field, so the body object appears directly
' inside the SOAP body under the element name and namespace its attribute gives. The request body
' classes are data contracts whose string fields are written in their Order sequence and skipped
' when Nothing. The classes share no state and need no call order; a caller fills a body and
' passes it to the matching message class.
Option Strict Off
Option Explicit On

Namespace MW
    
    ''' <summary>
    ''' Request payload for the void operation. All six fields are strings, and EmitDefaultValue
    ''' false means any field left Nothing is omitted from the XML rather than sent as an empty or
    ''' nil element.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://schemas.merchantwarehouse.com/merchantware/40/CreditMagensa10/")>  _
    Public Class VoidRequestBody
        Inherits Object
        
        ''' <summary>
        ''' The Order values 0 to 5 fix the element sequence in the serialized body, so reordering
        ''' the fields in source does not change the wire format, but changing an Order value does.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public merchantName As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public merchantSiteId As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public merchantKey As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public token As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public registerNumber As String
        
        ''' <summary>
        ''' Last element in the body because its Order is 5, the highest here.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=5)>  _
        Public merchantTransactionId As String
        
        ''' <summary>
        ''' Leaves every field Nothing, so a body built this way serializes with no child elements
        ''' until fields are assigned.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Parameters follow the same sequence as the Order values. For example, New
        ''' VoidRequestBody("n", "s", "k", "t", "1", Nothing) yields five elements, and
        ''' merchantTransactionId is dropped because it is Nothing.
        ''' </summary>
        Public Sub New(ByVal merchantName As String, ByVal merchantSiteId As String, ByVal merchantKey As String, ByVal token As String, ByVal registerNumber As String, ByVal merchantTransactionId As String)
            MyBase.New
            Me.merchantName = merchantName
            Me.merchantSiteId = merchantSiteId
            Me.merchantKey = merchantKey
            Me.token = token
            Me.registerNumber = registerNumber
            Me.merchantTransactionId = merchantTransactionId
        End Sub
    End Class
    
    ''' <summary>
    ''' Response message for the void call. With IsWrapped false there is no extra wrapper element,
    ''' so the single Body member is the element read from the SOAP body.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class VoidResponse
        Inherits Object
        
        ''' <summary>
        ''' The Name and Namespace here decide which SOAP body element is read into Body; they must
        ''' match the service's response element exactly or Body is not filled.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="VoidResponse", [Namespace]:="http://schemas.merchantwarehouse.com/merchantware/40/CreditMagensa10/", Order:=0)>  _
        Public Body As VoidResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the given body as is; passing Nothing leaves the message with no body content.
        ''' </summary>
        Public Sub New(ByVal Body As VoidResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    ''' <summary>
    ''' Request message for signature capture with TIFF data. It adds no fields of its own and only
    ''' places the body element named CaptureSignatureTiff directly in the SOAP body.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class CaptureSignatureTiffRequest
        Inherits Object
        
        ''' <summary>
        ''' Element name and namespace used for the outgoing body. The single member has Order 0.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="CaptureSignatureTiff", [Namespace]:="http://schemas.merchantwarehouse.com/merchantware/40/CreditMagensa10/", Order:=0)>  _
        Public Body As CaptureSignatureTiffRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As CaptureSignatureTiffRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    ''' <summary>
    ''' Payload for the TIFF capture request. It has the same four leading fields, in the same
    ''' order, as the void body, and a fifth string field holding the image.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://schemas.merchantwarehouse.com/merchantware/40/CreditMagensa10/")>  _
    Public Class CaptureSignatureTiffRequestBody
        Inherits Object
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public merchantName As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public merchantSiteId As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public merchantKey As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public token As String
        
        ''' <summary>
        ''' Sent last, with Order 4, and omitted entirely when Nothing, so a request built without
        ''' an image carries only the four leading fields.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public imageData As String
        
        ''' <summary>
        ''' All five fields start as Nothing, so none is emitted until set.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Argument order matches the Order values 0 to 4, so positional calls line up with the
        ''' element sequence.
        ''' </summary>
        Public Sub New(ByVal merchantName As String, ByVal merchantSiteId As String, ByVal merchantKey As String, ByVal token As String, ByVal imageData As String)
            MyBase.New
            Me.merchantName = merchantName
            Me.merchantSiteId = merchantSiteId
            Me.merchantKey = merchantKey
            Me.token = token
            Me.imageData = imageData
        End Sub
    End Class
    
    ''' <summary>
    ''' Response message for the TIFF capture call, unwrapped like the others, so its single Body
    ''' member maps straight to the response element.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class CaptureSignatureTiffResponse
        Inherits Object
        
        ''' <summary>
        ''' Must match the element name the service returns for this operation, or Body stays
        ''' Nothing after deserialization.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="CaptureSignatureTiffResponse", [Namespace]:="http://schemas.merchantwarehouse.com/merchantware/40/CreditMagensa10/", Order:=0)>  _
        Public Body As CaptureSignatureTiffResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As CaptureSignatureTiffResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    ''' <summary>
    ''' Request message for signature capture with vector data. It has the same shape as the TIFF
    ''' request but places an element named CaptureSignatureVector in the body.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class CaptureSignatureVectorRequest
        Inherits Object
        
        ''' <summary>
        ''' This element name is the only thing that tells the two capture requests apart on the
        ''' wire, since their body types have identical fields.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="CaptureSignatureVector", [Namespace]:="http://schemas.merchantwarehouse.com/merchantware/40/CreditMagensa10/", Order:=0)>  _
        Public Body As CaptureSignatureVectorRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As CaptureSignatureVectorRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    ''' <summary>
    ''' Payload for the vector capture request. Its fields, orders and omission rules are identical
    ''' to the TIFF request body, and only the class itself differs.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://schemas.merchantwarehouse.com/merchantware/40/CreditMagensa10/")>  _
    Public Class CaptureSignatureVectorRequestBody
        Inherits Object
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public merchantName As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public merchantSiteId As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public merchantKey As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public token As String
        
        ''' <summary>
        ''' Image content as a string with Order 4. Like the other fields, it is left out of the XML
        ''' when Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public imageData As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Copies each argument into the field of the same name, in Order sequence.
        ''' </summary>
        Public Sub New(ByVal merchantName As String, ByVal merchantSiteId As String, ByVal merchantKey As String, ByVal token As String, ByVal imageData As String)
            MyBase.New
            Me.merchantName = merchantName
            Me.merchantSiteId = merchantSiteId
            Me.merchantKey = merchantKey
            Me.token = token
            Me.imageData = imageData
        End Sub
    End Class
    
    ''' <summary>
    ''' Response message for the vector capture call. It pairs with the vector request the way the
    ''' TIFF response pairs with the TIFF request.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class CaptureSignatureVectorResponse
        Inherits Object
        
        ''' <summary>
        ''' The response element name and namespace that the serializer matches when it fills Body.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="CaptureSignatureVectorResponse", [Namespace]:="http://schemas.merchantwarehouse.com/merchantware/40/CreditMagensa10/", Order:=0)>  _
        Public Body As CaptureSignatureVectorResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Keeps the supplied body reference as the single message member.
        ''' </summary>
        Public Sub New(ByVal Body As CaptureSignatureVectorResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
End Namespace
