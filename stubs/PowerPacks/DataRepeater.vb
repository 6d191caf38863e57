Namespace Microsoft.VisualBasic.PowerPacks
    Public Class DataRepeater
        Inherits System.Windows.Forms.Control
        Public ItemTemplate As New System.Windows.Forms.Panel
        Public ItemHeaderSize As Integer
        Public CurrentItem As System.Windows.Forms.Panel
    End Class
End Namespace
