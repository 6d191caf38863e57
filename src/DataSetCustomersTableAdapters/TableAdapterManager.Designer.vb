Option Strict Off
Option Explicit On

Namespace DataSetCustomersTableAdapters

    Public Class TableAdapterManager
        Inherits Global.System.ComponentModel.Component

        Public Property BackupDataSetBeforeUpdate As Boolean

        Public Property tblCustomersTableAdapter As tblCustomersTableAdapter

        Public Property tblZipCityTableAdapter As tblZipCityTableAdapter

        Public Property UpdateOrder As UpdateOrderOption

        Public Enum UpdateOrderOption
            InsertUpdateDelete = 0
        End Enum
    End Class
End Namespace
