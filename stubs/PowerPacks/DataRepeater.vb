' A plain stand-in for PowerPacks' DataRepeater, which cannot be had here, written from the
' program's calls (frmCustomers: the designer code and btnSettle_Click).
'
' The designer fills ItemTemplate with labels bound to a BindingSource and sets no DataSource.
' So the repeater looks up that BindingSource in the template controls' DataBindings and shows
' one item per row of its list: a panel, ItemTemplate.Size, holding a Label per template control
' (same Name, Location, Size, Font, ForeColor, TextAlign) whose text is that row's value,
' formatted as the template control's Text binding would format it. The template is not shown.
' Items stack vertically and scroll. Clicking an item (or a control in it) makes its row the
' BindingSource's current row; CurrentItem is the item of the current row. A strip
' ItemHeaderSize wide at the left of each item marks the current row.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace Microsoft.VisualBasic.PowerPacks

    Public Class DataRepeater
        Inherits Panel

        Private ReadOnly template As New Panel()
        Private ReadOnly items As New List(Of Panel)()
        Private source As BindingSource
        Private rebuildPending As Boolean

        Public Sub New()
            AutoScroll = True
        End Sub

        ' The container the designer fills; only read, never shown itself.
        Public ReadOnly Property ItemTemplate As Panel
            Get
                Return template
            End Get
        End Property

        ' Width of the strip at the left of each item that marks the current row.
        Public Property ItemHeaderSize As Integer = 15

        ' The item of the BindingSource's current row, or Nothing when there are no rows.
        Public ReadOnly Property CurrentItem As Panel
            Get
                If rebuildPending Then Rebuild()
                If source Is Nothing Then Return Nothing
                Dim i As Integer = source.Position
                If i < 0 OrElse i >= items.Count Then Return Nothing
                Return items(i)
            End Get
        End Property

        Protected Overrides Sub OnCreateControl()
            MyBase.OnCreateControl()
            If source Is Nothing Then
                source = FindSource()
                If source IsNot Nothing Then
                    AddHandler source.ListChanged, AddressOf Source_ListChanged
                    AddHandler source.PositionChanged, AddressOf Source_PositionChanged
                End If
            End If
            Rebuild()
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing AndAlso source IsNot Nothing Then
                RemoveHandler source.ListChanged, AddressOf Source_ListChanged
                RemoveHandler source.PositionChanged, AddressOf Source_PositionChanged
                source = Nothing
            End If
            MyBase.Dispose(disposing)
        End Sub

        Private Function FindSource() As BindingSource
            For Each c As Control In template.Controls
                For Each b As Binding In c.DataBindings
                    Dim bs As BindingSource = TryCast(b.DataSource, BindingSource)
                    If bs IsNot Nothing Then Return bs
                Next
            Next
            Return Nothing
        End Function

        ' A refill raises many ListChanged events; rebuild once, after they are done.
        Private Sub Source_ListChanged(sender As Object, e As ListChangedEventArgs)
            If rebuildPending OrElse Not IsHandleCreated Then Return
            rebuildPending = True
            BeginInvoke(New MethodInvoker(Sub() If rebuildPending AndAlso Not IsDisposed Then Rebuild()))
        End Sub

        Private Sub Source_PositionChanged(sender As Object, e As EventArgs)
            If rebuildPending Then Return
            MarkCurrent()
        End Sub

        Private Sub Rebuild()
            rebuildPending = False
            SuspendLayout()
            For Each item As Panel In items
                Controls.Remove(item)
                item.Dispose()
            Next
            items.Clear()
            AutoScrollPosition = Point.Empty
            If source IsNot Nothing Then
                Dim props As PropertyDescriptorCollection = source.GetItemProperties(Nothing)
                Dim h As Integer = template.Height
                Dim w As Integer = ClientSize.Width
                If source.Count * h > ClientSize.Height Then w -= SystemInformation.VerticalScrollBarWidth
                For i As Integer = 0 To source.Count - 1
                    Dim item As Panel = MakeItem(source(i), props)
                    item.Tag = i
                    item.SetBounds(0, i * h, Math.Max(w, ItemHeaderSize + 1), h)
                    items.Add(item)
                    Controls.Add(item)
                Next
            End If
            ResumeLayout()
            MarkCurrent()
        End Sub

        Private Function MakeItem(row As Object, props As PropertyDescriptorCollection) As Panel
            Dim item As New Panel()
            item.BackColor = template.BackColor
            item.BorderStyle = BorderStyle.FixedSingle
            Dim header As New Panel()
            header.SetBounds(0, 0, ItemHeaderSize, template.Height)
            item.Controls.Add(header)
            AddHandler item.Click, AddressOf Item_Click
            AddHandler header.Click, AddressOf Item_Click
            For Each c As Control In template.Controls
                Dim copy As New Label()
                copy.Name = c.Name
                copy.Bounds = c.Bounds
                copy.Left += ItemHeaderSize
                copy.Font = c.Font
                copy.ForeColor = c.ForeColor
                Dim lbl As Label = TryCast(c, Label)
                If lbl IsNot Nothing Then
                    copy.TextAlign = lbl.TextAlign
                    copy.AutoSize = lbl.AutoSize
                End If
                Dim b As Binding = c.DataBindings("Text")
                copy.Text = If(b Is Nothing, c.Text, FormatValue(b, row, props))
                AddHandler copy.Click, AddressOf Item_Click
                item.Controls.Add(copy)
            Next
            Return item
        End Function

        ' The row's value as the binding would show it: NullValue for a null, else the
        ' FormatString/FormatInfo, else the plain text. FormattingEnabled is not checked:
        ' Mono's Binding drops it from the constructor, and the designer always turns it on.
        Private Shared Function FormatValue(b As Binding, row As Object, props As PropertyDescriptorCollection) As String
            Dim prop As PropertyDescriptor = props.Find(b.BindingMemberInfo.BindingField, True)
            If prop Is Nothing Then Return ""
            Dim value As Object = prop.GetValue(row)
            If value Is Nothing OrElse TypeOf value Is DBNull Then
                Return If(b.NullValue Is Nothing, "", Convert.ToString(b.NullValue))
            End If
            Dim f As IFormattable = TryCast(value, IFormattable)
            If f IsNot Nothing AndAlso Not String.IsNullOrEmpty(b.FormatString) Then
                Return f.ToString(b.FormatString, b.FormatInfo)
            End If
            Return Convert.ToString(value, If(b.FormatInfo, Globalization.CultureInfo.CurrentCulture))
        End Function

        ' A click on an item or on anything in it makes that item's row current.
        Private Sub Item_Click(sender As Object, e As EventArgs)
            Dim c As Control = DirectCast(sender, Control)
            Do While c IsNot Nothing AndAlso Not items.Contains(TryCast(c, Panel))
                c = c.Parent
            Loop
            If c IsNot Nothing AndAlso source IsNot Nothing Then source.Position = CInt(c.Tag)
        End Sub

        Private Sub MarkCurrent()
            Dim current As Panel = CurrentItem
            For Each item As Panel In items
                item.Controls(0).BackColor = If(item Is current, SystemColors.Highlight, SystemColors.Control)
            Next
            If current IsNot Nothing Then ScrollControlIntoView(current)
        End Sub

    End Class

End Namespace
