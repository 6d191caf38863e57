Public Class virtualKeyboard

    Private target As TextBox
    Private btnTarget As Button
    Private returnBehavior As Boolean
    Private returnClicked As Boolean

    ''' <summary>
    ''' A key that does not take the focus when clicked, so the box being typed into keeps it.
    ''' It stays selectable otherwise, so PerformClick works.
    ''' </summary>
    Friend Class Key
        Inherits Button
        Protected Overrides Sub WndProc(ByRef m As Message)
            ' &H201 and &H203: left button down and double click.
            SetStyle(ControlStyles.Selectable, m.Msg <> &H201 And m.Msg <> &H203)
            MyBase.WndProc(m)
        End Sub
    End Class

    Public Sub New()
        InitializeComponent()
        Dim rows() As String = {"1 2 3 4 5 6 7 8 9 0 Backspace", "Q W E R T Y U I O P Clear", "A S D F G H J K L Ñ Return", "Z X C V B N M , . - Space"}
        For r As Integer = 0 To rows.Length - 1
            Dim x As Integer = 10 + r * 20
            For Each caption In rows(r).Split(" "c)
                Dim k As New Key With {.Name = "btn" & caption, .Text = caption, .TabStop = False, .BackColor = Color.WhiteSmoke,
                                       .Font = New Font("Arial", 14.0!, FontStyle.Bold), .Location = New Point(x, 6 + r * 74),
                                       .Size = New Size(If(caption.Length > 1, 140, 70), 68)}
                AddHandler k.Click, AddressOf key_Click
                Me.Controls.Add(k)
                x += k.Width + 6
            Next
        Next
    End Sub

    ''' <summary>
    ''' True once, to the first reader, while the return key changes the target's text: a
    ''' TextChanged handler that reads it and sets the text again does not see it a second time.
    ''' </summary>
    Public ReadOnly Property btnReturnClicked() As Boolean
        Get
            btnReturnClicked = returnClicked
            returnClicked = False
        End Get
    End Property

    Public Sub setTarget(ByVal box As TextBox)
        target = box
    End Sub

    ''' <summary>
    ''' The keys continue from this text, at the end of the target.
    ''' </summary>
    Public Sub getPreviuosText(ByVal text As String)
        target.Text = text
        target.SelectionStart = target.TextLength
    End Sub

    Public Sub SetBtnReturnBehavior(ByVal clickButton As Boolean)
        returnBehavior = clickButton
    End Sub

    Public Sub setBtnTarget(ByVal button As Button)
        btnTarget = button
    End Sub

    Private Sub key_Click(ByVal sender As Object, ByVal e As EventArgs)
        Select Case CType(sender, Button).Text
            Case "Backspace"
                If target.TextLength > 0 Then target.Text = target.Text.Remove(target.TextLength - 1)
                target.SelectionStart = target.TextLength
            Case "Clear"
                target.Clear()
            Case "Space"
                target.AppendText(" ")
            Case "Return"
                If Not returnBehavior Then
                    target.AppendText(vbCrLf)
                    Return
                End If
                ' The "*" lets the target's TextChanged handler take the return (it strips the
                ' "*" and reads btnReturnClicked); when no handler read it, the button acts.
                Dim box As TextBox = target
                returnClicked = True
                box.AppendText("*")
                If returnClicked Then
                    returnClicked = False
                    box.Text = box.Text.Remove(box.TextLength - 1)
                    btnTarget?.PerformClick()
                End If
            Case Else
                target.AppendText(CType(sender, Button).Text)
        End Select
    End Sub
End Class
