Namespace MW
    
    '''<summary>
    '''Body of the SaleKeyed operation's response. The operations' results are not read, so it holds no fields.
    '''</summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://schemas.merchantwarehouse.com/merchantware/40/CreditMagensa10/"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class SaleKeyedResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
    End Class
    
    '''<summary>
    '''Body of the SaleKeyedEncrypted operation's response. The operations' results are not read, so it holds no fields.
    '''</summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://schemas.merchantwarehouse.com/merchantware/40/CreditMagensa10/"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class SaleKeyedEncryptedResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
    End Class
    
    '''<summary>
    '''Body of the PostAuthorization operation's response. The operations' results are not read, so it holds no fields.
    '''</summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://schemas.merchantwarehouse.com/merchantware/40/CreditMagensa10/"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class PostAuthorizationResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
    End Class
    
    '''<summary>
    '''Body of the VoidPreAuthorization operation's response. The operations' results are not read, so it holds no fields.
    '''</summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://schemas.merchantwarehouse.com/merchantware/40/CreditMagensa10/"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class VoidPreAuthorizationResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
    End Class
    
    '''<summary>
    '''Body of the Refund operation's response. The operations' results are not read, so it holds no fields.
    '''</summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://schemas.merchantwarehouse.com/merchantware/40/CreditMagensa10/"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class RefundResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
    End Class
    
    '''<summary>
    '''Body of the RepeatSale operation's response. The operations' results are not read, so it holds no fields.
    '''</summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://schemas.merchantwarehouse.com/merchantware/40/CreditMagensa10/"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class RepeatSaleResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
    End Class
    
    '''<summary>
    '''Body of the Void operation's response. The operations' results are not read, so it holds no fields.
    '''</summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://schemas.merchantwarehouse.com/merchantware/40/CreditMagensa10/"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class VoidResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
    End Class
    
    '''<summary>
    '''Body of the CaptureSignatureTiff operation's response. The operations' results are not read, so it holds no fields.
    '''</summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://schemas.merchantwarehouse.com/merchantware/40/CreditMagensa10/"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class CaptureSignatureTiffResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
    End Class
    
    '''<summary>
    '''Body of the CaptureSignatureVector operation's response. The operations' results are not read, so it holds no fields.
    '''</summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://schemas.merchantwarehouse.com/merchantware/40/CreditMagensa10/"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class CaptureSignatureVectorResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
    End Class
End Namespace
