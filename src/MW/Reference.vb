' Defines the SOAP message shapes for a credit-card service: keyed sale, sale with
' device-encrypted track data, post-authorization, pre-authorization void, refund, repeat sale and
' void. The keyed sale, encrypted sale, post-authorization, pre-authorization void, refund and
' repeat sale each have a request wrapper and a response wrapper; the void has a request wrapper.
' Each wrapper is a message contract with IsWrapped false and a single Body member, so the body
' element named after the operation is the entire SOAP body. The request bodies shown are data
' contracts whose String fields are written in ascending Order and dropped when Nothing. A caller
' fills a body, either through its positional constructor or by setting fields, and places it in
' the matching request wrapper; the response wrapper carries the reply's body element in its Body
' field.
Namespace MW
    
    ''' <summary>
    ''' Wraps the keyed-sale body for sending. Because IsWrapped is false, no element is written for
    ''' this class itself. The SOAP body holds only the element produced from the Body member.
    ''' DebuggerStepThrough makes the debugger step over these trivial members. EditorBrowsable
    ''' Advanced can hide the type from IntelliSense in some editor settings.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class SaleKeyedRequest
        
        ''' <summary>
        ''' Name and Namespace fix the outer element, "SaleKeyed", that holds the body. The same
        ''' namespace is repeated on SaleKeyedRequestBody's DataContract, which governs the child
        ''' field elements. If only one of the two is changed, the outer element and its children
        ''' end up in different namespaces.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="SaleKeyed", Namespace:="http://schemas.merchantwarehouse.com/merchantware/40/CreditMagensa10/", Order:=0)>  _
        Public Body As SaleKeyedRequestBody
        
        ''' <summary>
        ''' Leaves Body as Nothing, so Body must be assigned afterward before the message carries
        ''' any sale data.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the reference that is passed in. SaleKeyedRequestBody is a class, so changes made
        ''' to that object after this call still appear when the request is serialized. Passing
        ''' Nothing gives the same state as the parameterless constructor.
        ''' </summary>
        Public Sub New(ByVal Body As SaleKeyedRequestBody)
            MyBase.New
            ' Me. is needed because the parameter has the same name as the field. A bare "Body =
            ' Body" would assign the parameter to itself and leave the field Nothing; every
            ' assignment in the constructors below relies on the same rule.
            Me.Body = Body
        End Sub
    End Class
    
    '''<summary>
    '''Used to process a Sale Transaction using manually keyed information.
    '''</summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://schemas.merchantwarehouse.com/merchantware/40/CreditMagensa10/"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class SaleKeyedRequestBody
        
        '''<summary>
        '''Name of merchant
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public merchantName As String
        
        '''<summary>
        '''Site Identifier
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public merchantSiteId As String
        
        '''<summary>
        '''Security Key
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public merchantKey As String
        
        '''<summary>
        '''Invoice Number
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public invoiceNumber As String
        
        '''<summary>
        '''Transaction amount
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public amount As String
        
        '''<summary>
        '''Keyed Card Number
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=5)>  _
        Public cardNumber As String
        
        '''<summary>
        '''Card Expiration Date
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=6)>  _
        Public expirationDate As String
        
        '''<summary>
        '''Name on Card
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=7)>  _
        Public cardholder As String
        
        '''<summary>
        '''Street Address
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=8)>  _
        Public avsStreetAddress As String
        
        '''<summary>
        '''Zip Code
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=9)>  _
        Public avsStreetZipCode As String
        
        '''<summary>
        '''Card Security Code
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=10)>  _
        Public cardSecurityCode As String
        
        '''<summary>
        '''Flag to force a sale transaction to be flagged as a duplicate.
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=11)>  _
        Public forceDuplicate As String
        
        '''<summary>
        '''Optional identifier if multiple terminals are configured
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=12)>  _
        Public registerNumber As String
        
        '''<summary>
        '''Optional if merchant chooses to process the service as a semi
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=13)>  _
        Public merchantTransactionId As String
        
        ''' <summary>
        ''' Leaves all fourteen fields Nothing. Every member has EmitDefaultValue false, so a body
        ''' built this way and then partly filled sends only the fields that were actually set.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Arguments map one to one, in order, onto the fields with Order 0 through 13. All
        ''' fourteen are String, so swapping two arguments still compiles and is sent unchanged. For
        ''' example, passing the amount where invoiceNumber belongs would not be caught.
        ''' </summary>
        Public Sub New( _
                    ByVal merchantName As String,  _
                    ByVal merchantSiteId As String,  _
                    ByVal merchantKey As String,  _
                    ByVal invoiceNumber As String,  _
                    ByVal amount As String,  _
                    ByVal cardNumber As String,  _
                    ByVal expirationDate As String,  _
                    ByVal cardholder As String,  _
                    ByVal avsStreetAddress As String,  _
                    ByVal avsStreetZipCode As String,  _
                    ByVal cardSecurityCode As String,  _
                    ByVal forceDuplicate As String,  _
                    ByVal registerNumber As String,  _
                    ByVal merchantTransactionId As String)
            MyBase.New
            ' The three merchant fields take Order 0 to 2 in every request body in this namespace.
            ' Code that builds several operations can fill them the same way each time.
            Me.merchantName = merchantName
            Me.merchantSiteId = merchantSiteId
            Me.merchantKey = merchantKey
            Me.invoiceNumber = invoiceNumber
            ' The amount is stored as the exact text passed in. This class does no parsing,
            ' rounding or currency formatting, so a value such as "12.50" reaches the service
            ' exactly as written.
            Me.amount = amount
            ' The card number is kept as plain text in a public field and written in the body
            ' element like any other member.
            Me.cardNumber = cardNumber
            Me.expirationDate = expirationDate
            Me.cardholder = cardholder
            Me.avsStreetAddress = avsStreetAddress
            Me.avsStreetZipCode = avsStreetZipCode
            Me.cardSecurityCode = cardSecurityCode
            ' forceDuplicate is a String like the other fields and is passed through unchanged. No
            ' Boolean conversion happens here, so the caller chooses the exact text that is sent.
            Me.forceDuplicate = forceDuplicate
            ' The default value of a String is Nothing, not "". Passing "" therefore still writes
            ' an empty registerNumber element, while passing Nothing leaves the element out
            ' entirely. The same holds for every field in these bodies.
            Me.registerNumber = registerNumber
            Me.merchantTransactionId = merchantTransactionId
        End Sub
    End Class
    
    ''' <summary>
    ''' Wraps the keyed-sale reply. Like the request, it is unwrapped, so the reply's body element
    ''' maps straight onto Body.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class SaleKeyedResponse
        
        ''' <summary>
        ''' The reply's body element is matched against "SaleKeyedResponse" in the same namespace as
        ''' the request when it is read into Body.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="SaleKeyedResponse", Namespace:="http://schemas.merchantwarehouse.com/merchantware/40/CreditMagensa10/", Order:=0)>  _
        Public Body As SaleKeyedResponseBody
        
        ''' <summary>
        ''' Creates an empty reply wrapper whose Body stays Nothing until it is assigned.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the given reply body reference directly in Body.
        ''' </summary>
        Public Sub New(ByVal Body As SaleKeyedResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    ''' <summary>
    ''' Has the same unwrapped shape as SaleKeyedRequest. It carries SaleKeyedEncryptedRequestBody
    ''' under a body element of its own name.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class SaleKeyedEncryptedRequest
        
        ''' <summary>
        ''' "SaleKeyedEncrypted" is the operation element name. Changing it changes which element
        ''' the service receives.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="SaleKeyedEncrypted", Namespace:="http://schemas.merchantwarehouse.com/merchantware/40/CreditMagensa10/", Order:=0)>  _
        Public Body As SaleKeyedEncryptedRequestBody
        
        ''' <summary>
        ''' Leaves Body as Nothing, to be assigned later.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the body reference passed in. Later edits to that SaleKeyedEncryptedRequestBody
        ''' object are visible when this request is serialized.
        ''' </summary>
        Public Sub New(ByVal Body As SaleKeyedEncryptedRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    '''<summary>
    '''Used to process a Sale Transaction using a manually keyed card number that is encrypted on the device.
    '''</summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://schemas.merchantwarehouse.com/merchantware/40/CreditMagensa10/"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class SaleKeyedEncryptedRequestBody
        
        '''<summary>
        '''Name of merchant
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public merchantName As String
        
        '''<summary>
        '''Site Identifier
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public merchantSiteId As String
        
        '''<summary>
        '''Security Key
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public merchantKey As String
        
        '''<summary>
        '''Invoice Number
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public invoiceNumber As String
        
        '''<summary>
        '''Transaction amount
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public amount As String
        
        '''<summary>
        '''Encrypted Track 1
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=5)>  _
        Public encryptedTrack1 As String
        
        '''<summary>
        '''Encrypted Track 2
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=6)>  _
        Public encryptedTrack2 As String
        
        '''<summary>
        '''Encrypted Track 3
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=7)>  _
        Public encryptedTrack3 As String
        
        '''<summary>
        '''KSN
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=8)>  _
        Public ksn As String
        
        '''<summary>
        '''Name on Card
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=9)>  _
        Public cardholder As String
        
        '''<summary>
        '''Street Address
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=10)>  _
        Public avsStreetAddress As String
        
        '''<summary>
        '''Zip Code
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=11)>  _
        Public avsStreetZipCode As String
        
        '''<summary>
        '''Card Security Code
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=12)>  _
        Public cardSecurityCode As String
        
        '''<summary>
        '''Flag to force a sale transaction to be flagged as a duplicate.
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=13)>  _
        Public forceDuplicate As String
        
        '''<summary>
        '''Optional identifier if multiple terminals are configured
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=14)>  _
        Public registerNumber As String
        
        '''<summary>
        '''Optional if merchant chooses to process the service as a semi
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=15)>  _
        Public merchantTransactionId As String
        
        ''' <summary>
        ''' Leaves all sixteen fields Nothing, so a field that is never set is left out of the
        ''' message.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Has sixteen String parameters in the same order as Order 0 to 15. The track and ksn
        ''' fields take Order 5 to 8, where the keyed sale has cardNumber and expirationDate at 5
        ''' and 6. Every later field therefore sits two places higher: cardholder is 7 in
        ''' SaleKeyedRequestBody and 9 here, and merchantTransactionId is 13 there and 15 here. Code
        ''' adapted from a keyed-sale call must take this shift into account.
        ''' </summary>
        Public Sub New( _
                    ByVal merchantName As String,  _
                    ByVal merchantSiteId As String,  _
                    ByVal merchantKey As String,  _
                    ByVal invoiceNumber As String,  _
                    ByVal amount As String,  _
                    ByVal encryptedTrack1 As String,  _
                    ByVal encryptedTrack2 As String,  _
                    ByVal encryptedTrack3 As String,  _
                    ByVal ksn As String,  _
                    ByVal cardholder As String,  _
                    ByVal avsStreetAddress As String,  _
                    ByVal avsStreetZipCode As String,  _
                    ByVal cardSecurityCode As String,  _
                    ByVal forceDuplicate As String,  _
                    ByVal registerNumber As String,  _
                    ByVal merchantTransactionId As String)
            MyBase.New
            Me.merchantName = merchantName
            Me.merchantSiteId = merchantSiteId
            Me.merchantKey = merchantKey
            Me.invoiceNumber = invoiceNumber
            Me.amount = amount
            ' Each track field is handled on its own. A track left Nothing is omitted while the
            ' others are still sent, and this class does not require any of the three.
            Me.encryptedTrack1 = encryptedTrack1
            Me.encryptedTrack2 = encryptedTrack2
            Me.encryptedTrack3 = encryptedTrack3
            ' ksn is copied as given with no check, just like the track fields.
            Me.ksn = ksn
            Me.cardholder = cardholder
            Me.avsStreetAddress = avsStreetAddress
            Me.avsStreetZipCode = avsStreetZipCode
            ' This body has a cardSecurityCode member but no expirationDate, so a keyed-sale
            ' expiration value has no field to go into here.
            Me.cardSecurityCode = cardSecurityCode
            Me.forceDuplicate = forceDuplicate
            Me.registerNumber = registerNumber
            Me.merchantTransactionId = merchantTransactionId
        End Sub
    End Class
    
    ''' <summary>
    ''' Wraps the encrypted-sale reply, unwrapped, with the reply element read into Body.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class SaleKeyedEncryptedResponse
        
        ''' <summary>
        ''' The reply element is matched by the name "SaleKeyedEncryptedResponse" and by the shared
        ''' namespace.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="SaleKeyedEncryptedResponse", Namespace:="http://schemas.merchantwarehouse.com/merchantware/40/CreditMagensa10/", Order:=0)>  _
        Public Body As SaleKeyedEncryptedResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the reply body reference in Body.
        ''' </summary>
        Public Sub New(ByVal Body As SaleKeyedEncryptedResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    ''' <summary>
    ''' Wraps the post-authorization body. Its single Body member becomes the whole SOAP body.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class PostAuthorizationRequest
        
        ''' <summary>
        ''' "PostAuthorization" is the element name under which the body's fields are written.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="PostAuthorization", Namespace:="http://schemas.merchantwarehouse.com/merchantware/40/CreditMagensa10/", Order:=0)>  _
        Public Body As PostAuthorizationRequestBody
        
        ''' <summary>
        ''' Leaves Body as Nothing until it is assigned.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Keeps the PostAuthorizationRequestBody reference passed in, so it is not a copy.
        ''' </summary>
        Public Sub New(ByVal Body As PostAuthorizationRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    '''<summary>
    '''Used to complete a transaction that has already been authorized as a Pre-Authorization.
    '''</summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://schemas.merchantwarehouse.com/merchantware/40/CreditMagensa10/"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class PostAuthorizationRequestBody
        
        '''<summary>
        '''Name of merchant
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public merchantName As String
        
        '''<summary>
        '''Site Identifier
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public merchantSiteId As String
        
        '''<summary>
        '''Security Key
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public merchantKey As String
        
        '''<summary>
        '''Invoice Number
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public invoiceNumber As String
        
        '''<summary>
        '''Transaction Identifier
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public token As String
        
        '''<summary>
        '''Transaction Amount
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=5)>  _
        Public amount As String
        
        '''<summary>
        '''Optional identifier if multiple terminals are configured
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=6)>  _
        Public registerNumber As String
        
        '''<summary>
        '''Optional if merchant chooses to process the service as a semi
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=7)>  _
        Public merchantTransactionId As String
        
        ''' <summary>
        ''' Leaves all eight fields Nothing. Unlike the sale bodies, this one carries no card,
        ''' cardholder or address fields.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' token sits at Order 4 and amount at Order 5, while in the sale bodies amount is at Order
        ''' 4. In the parameter list, amount is the sixth argument, not the fifth. Since both are
        ''' String, putting them in the wrong order would go unnoticed at compile time.
        ''' </summary>
        Public Sub New( _
                    ByVal merchantName As String,  _
                    ByVal merchantSiteId As String,  _
                    ByVal merchantKey As String,  _
                    ByVal invoiceNumber As String,  _
                    ByVal token As String,  _
                    ByVal amount As String,  _
                    ByVal registerNumber As String,  _
                    ByVal merchantTransactionId As String)
            MyBase.New
            Me.merchantName = merchantName
            Me.merchantSiteId = merchantSiteId
            Me.merchantKey = merchantKey
            Me.invoiceNumber = invoiceNumber
            ' token links this call to an earlier pre-authorization. It is sent as given and is
            ' not checked here.
            Me.token = token
            Me.amount = amount
            Me.registerNumber = registerNumber
            Me.merchantTransactionId = merchantTransactionId
        End Sub
    End Class
    
    ''' <summary>
    ''' Wraps the post-authorization reply, unwrapped.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class PostAuthorizationResponse
        
        ''' <summary>
        ''' The reply element is matched by the name "PostAuthorizationResponse".
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="PostAuthorizationResponse", Namespace:="http://schemas.merchantwarehouse.com/merchantware/40/CreditMagensa10/", Order:=0)>  _
        Public Body As PostAuthorizationResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the reply body reference in Body.
        ''' </summary>
        Public Sub New(ByVal Body As PostAuthorizationResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    ''' <summary>
    ''' Wraps the pre-authorization void body in the same unwrapped single-member way.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class VoidPreAuthorizationRequest
        
        ''' <summary>
        ''' "VoidPreAuthorization" names the outer body element. It is distinct from the plain
        ''' "Void" element used at the end of this namespace.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="VoidPreAuthorization", Namespace:="http://schemas.merchantwarehouse.com/merchantware/40/CreditMagensa10/", Order:=0)>  _
        Public Body As VoidPreAuthorizationRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Keeps a reference to the VoidPreAuthorizationRequestBody passed in.
        ''' </summary>
        Public Sub New(ByVal Body As VoidPreAuthorizationRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    '''<summary>
    '''Used to void a pre-authorization.
    '''</summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://schemas.merchantwarehouse.com/merchantware/40/CreditMagensa10/"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class VoidPreAuthorizationRequestBody
        
        '''<summary>
        '''Name of merchant
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public merchantName As String
        
        '''<summary>
        '''Site Identifier
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public merchantSiteId As String
        
        '''<summary>
        '''Security Key
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public merchantKey As String
        
        '''<summary>
        '''Transaction Identifier
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public token As String
        
        '''<summary>
        '''Optional identifier if multiple terminals are configured
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public registerNumber As String
        
        '''<summary>
        '''Optional if merchant chooses to process the service as a semi
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=5)>  _
        Public merchantTransactionId As String
        
        ''' <summary>
        ''' Leaves all six fields Nothing. This body has no invoiceNumber and no amount.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' With invoiceNumber absent, token moves up to Order 3 and is the fourth argument.
        ''' registerNumber and merchantTransactionId follow at 4 and 5.
        ''' </summary>
        Public Sub New( _
                    ByVal merchantName As String,  _
                    ByVal merchantSiteId As String,  _
                    ByVal merchantKey As String,  _
                    ByVal token As String,  _
                    ByVal registerNumber As String,  _
                    ByVal merchantTransactionId As String)
            MyBase.New
            Me.merchantName = merchantName
            Me.merchantSiteId = merchantSiteId
            Me.merchantKey = merchantKey
            ' The token is stored exactly as passed. A Nothing token is simply left out of the
            ' message.
            Me.token = token
            Me.registerNumber = registerNumber
            Me.merchantTransactionId = merchantTransactionId
        End Sub
    End Class
    
    ''' <summary>
    ''' Wraps the pre-authorization void reply, unwrapped.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class VoidPreAuthorizationResponse
        
        ''' <summary>
        ''' The reply element is matched by the name "VoidPreAuthorizationResponse".
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="VoidPreAuthorizationResponse", Namespace:="http://schemas.merchantwarehouse.com/merchantware/40/CreditMagensa10/", Order:=0)>  _
        Public Body As VoidPreAuthorizationResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the reply body reference in Body.
        ''' </summary>
        Public Sub New(ByVal Body As VoidPreAuthorizationResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    ''' <summary>
    ''' Wraps the refund body under the "Refund" element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class RefundRequest
        
        ''' <summary>
        ''' This element name is what distinguishes a refund message from the other operations that
        ''' share this namespace.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="Refund", Namespace:="http://schemas.merchantwarehouse.com/merchantware/40/CreditMagensa10/", Order:=0)>  _
        Public Body As RefundRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Keeps a reference to the RefundRequestBody passed in.
        ''' </summary>
        Public Sub New(ByVal Body As RefundRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    '''<summary>
    '''Used to process a refund of a previous sale.
    '''</summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://schemas.merchantwarehouse.com/merchantware/40/CreditMagensa10/"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class RefundRequestBody
        
        '''<summary>
        '''Name of merchant
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public merchantName As String
        
        '''<summary>
        '''Site Identifier
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public merchantSiteId As String
        
        '''<summary>
        '''Security Key
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public merchantKey As String
        
        '''<summary>
        '''Invoice Number
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public invoiceNumber As String
        
        '''<summary>
        '''Transaction identifier
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public token As String
        
        '''<summary>
        '''Provides ability to override the Sale amount
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=5)>  _
        Public overrideAmount As String
        
        '''<summary>
        '''Optional identifier if multiple terminals are configured
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=6)>  _
        Public registerNumber As String
        
        '''<summary>
        '''Optional if merchant chooses to process the service as a semi
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=7)>  _
        Public merchantTransactionId As String
        
        ''' <summary>
        ''' Leaves all eight fields Nothing.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Uses the same positions as PostAuthorizationRequestBody, except that Order 5 is
        ''' overrideAmount rather than amount. Leaving overrideAmount Nothing omits the element
        ''' entirely. Passing "" or "0" writes an element, so those three cases produce different
        ''' messages.
        ''' </summary>
        Public Sub New( _
                    ByVal merchantName As String,  _
                    ByVal merchantSiteId As String,  _
                    ByVal merchantKey As String,  _
                    ByVal invoiceNumber As String,  _
                    ByVal token As String,  _
                    ByVal overrideAmount As String,  _
                    ByVal registerNumber As String,  _
                    ByVal merchantTransactionId As String)
            MyBase.New
            Me.merchantName = merchantName
            Me.merchantSiteId = merchantSiteId
            Me.merchantKey = merchantKey
            Me.invoiceNumber = invoiceNumber
            Me.token = token
            ' overrideAmount is the only amount field in this body and is stored as text without
            ' any check.
            Me.overrideAmount = overrideAmount
            Me.registerNumber = registerNumber
            Me.merchantTransactionId = merchantTransactionId
        End Sub
    End Class
    
    ''' <summary>
    ''' Wraps the refund reply, unwrapped.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class RefundResponse
        
        ''' <summary>
        ''' The reply element is matched by the name "RefundResponse".
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="RefundResponse", Namespace:="http://schemas.merchantwarehouse.com/merchantware/40/CreditMagensa10/", Order:=0)>  _
        Public Body As RefundResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the reply body reference in Body.
        ''' </summary>
        Public Sub New(ByVal Body As RefundResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    ''' <summary>
    ''' Wraps the repeat-sale body under the "RepeatSale" element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class RepeatSaleRequest
        
        ''' <summary>
        ''' This element name selects the repeat-sale operation. The fields underneath still use the
        ''' shared namespace.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="RepeatSale", Namespace:="http://schemas.merchantwarehouse.com/merchantware/40/CreditMagensa10/", Order:=0)>  _
        Public Body As RepeatSaleRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Keeps a reference to the RepeatSaleRequestBody passed in.
        ''' </summary>
        Public Sub New(ByVal Body As RepeatSaleRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    '''<summary>
    '''Used to process a Sale Transaction using advanced authorization technology with card holder information on file.
    '''</summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://schemas.merchantwarehouse.com/merchantware/40/CreditMagensa10/"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class RepeatSaleRequestBody
        
        '''<summary>
        '''Name of merchant
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public merchantName As String
        
        '''<summary>
        '''Site Identifier
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public merchantSiteId As String
        
        '''<summary>
        '''Security Key
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public merchantKey As String
        
        '''<summary>
        '''Invoice Number
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public invoiceNumber As String
        
        '''<summary>
        '''Transaction identifier
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public token As String
        
        '''<summary>
        '''Provides ability to override the Sale amount
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=5)>  _
        Public overrideAmount As String
        
        '''<summary>
        '''Card Expiration Date
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=6)>  _
        Public expirationDate As String
        
        '''<summary>
        '''Street Address
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=7)>  _
        Public avsStreetAddress As String
        
        '''<summary>
        '''Zip Code
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=8)>  _
        Public avsStreetZipCode As String
        
        '''<summary>
        '''Optional identifier if multiple terminals are configured
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=9)>  _
        Public registerNumber As String
        
        '''<summary>
        '''Optional if merchant chooses to process the service as a semi
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=10)>  _
        Public merchantTransactionId As String
        
        ''' <summary>
        ''' Leaves all eleven fields Nothing. This body has no card number, cardholder or security
        ''' code and refers to the earlier transaction through token.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Orders 0 to 5 match RefundRequestBody. expirationDate and the two AVS fields are then
        ''' inserted at 6 to 8, which pushes registerNumber from 6 to 9 and merchantTransactionId
        ''' from 7 to 10. The arguments follow that order.
        ''' </summary>
        Public Sub New( _
                    ByVal merchantName As String,  _
                    ByVal merchantSiteId As String,  _
                    ByVal merchantKey As String,  _
                    ByVal invoiceNumber As String,  _
                    ByVal token As String,  _
                    ByVal overrideAmount As String,  _
                    ByVal expirationDate As String,  _
                    ByVal avsStreetAddress As String,  _
                    ByVal avsStreetZipCode As String,  _
                    ByVal registerNumber As String,  _
                    ByVal merchantTransactionId As String)
            MyBase.New
            Me.merchantName = merchantName
            Me.merchantSiteId = merchantSiteId
            Me.merchantKey = merchantKey
            Me.invoiceNumber = invoiceNumber
            Me.token = token
            Me.overrideAmount = overrideAmount
            ' The expiration date is passed through as text with no format check. Leaving it
            ' Nothing omits it from the request.
            Me.expirationDate = expirationDate
            Me.avsStreetAddress = avsStreetAddress
            Me.avsStreetZipCode = avsStreetZipCode
            Me.registerNumber = registerNumber
            Me.merchantTransactionId = merchantTransactionId
        End Sub
    End Class
    
    ''' <summary>
    ''' Wraps the repeat-sale reply, unwrapped.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class RepeatSaleResponse
        
        ''' <summary>
        ''' The reply element is matched by the name "RepeatSaleResponse".
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="RepeatSaleResponse", Namespace:="http://schemas.merchantwarehouse.com/merchantware/40/CreditMagensa10/", Order:=0)>  _
        Public Body As RepeatSaleResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the reply body reference in Body.
        ''' </summary>
        Public Sub New(ByVal Body As RepeatSaleResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    ''' <summary>
    ''' Wraps a VoidRequestBody under the "Void" element, with the same unwrapped single-member
    ''' shape as the other requests.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class VoidRequest
        
        ''' <summary>
        ''' "Void" is the outer element name. It must stay distinct from "VoidPreAuthorization" so
        ''' the two operations produce different messages.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="Void", Namespace:="http://schemas.merchantwarehouse.com/merchantware/40/CreditMagensa10/", Order:=0)>  _
        Public Body As VoidRequestBody
        
        ''' <summary>
        ''' Leaves Body as Nothing until a VoidRequestBody is assigned.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the body reference passed in. Passing Nothing leaves the same state as the
        ''' parameterless constructor.
        ''' </summary>
        Public Sub New(ByVal Body As VoidRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
End Namespace
