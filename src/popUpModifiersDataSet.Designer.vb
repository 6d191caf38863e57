Option Strict Off
Option Explicit On

Partial Public Class popUpModifiersDataSet
    Inherits Global.System.Data.DataSet

    Private tabletblModifiersPopUp As tblModifiersPopUpDataTable

    Public Sub New()
        MyBase.New
        Me.DataSetName = "popUpModifiersDataSet"
        Me.tabletblModifiersPopUp = New tblModifiersPopUpDataTable()
        MyBase.Tables.Add(Me.tabletblModifiersPopUp)
    End Sub

    Public ReadOnly Property tblModifiersPopUp() As tblModifiersPopUpDataTable
        Get
            Return Me.tabletblModifiersPopUp
        End Get
    End Property

    Partial Public Class tblModifiersPopUpDataTable
        Inherits Global.System.Data.DataTable

        Public Sub New()
            MyBase.New("tblModifiersPopUp")
            With Me.Columns.Add("modifierPopupID", GetType(Decimal))
                .AutoIncrement = True
                .AutoIncrementSeed = -1
                .AutoIncrementStep = -1
            End With
            Me.Columns.Add("itemID", GetType(Decimal))
            Me.Columns.Add("modifierID", GetType(Decimal))
            Me.Columns.Add("popUpOrder", GetType(Decimal))
            ' Filled by FillByItem, which joins tblModifiers.
            Me.Columns.Add("modifierName", GetType(String))
            Me.Columns.Add("modifierPrice", GetType(Decimal))
        End Sub
    End Class
End Class
