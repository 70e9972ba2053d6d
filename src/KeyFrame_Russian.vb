' Builds an on-screen Russian letter keyboard from labels made in code and turns pointer input on
' them into a stored letter plus an event. Every label shares the same handlers, which read the
' key's letter from the sender's text. Symbol is set before either event is raised.
Namespace KeyFrame_Russian
    ''' <summary>
    ''' The 33 Russian letter keys, in the rows of a Russian keyboard, in the part of MainForm that
    ''' its own keys leave free. A click (or, when RollOverSensitive, a hover) sets Symbol to the
    ''' key's letter, in the case that Capslock gives, and raises KeyPressed (or RollOver).
    ''' </summary>
    Public Class KeyFrame_Russian
        Inherits System.Windows.Forms.UserControl

        Public Event KeyPressed()
        Public Event RollOver()

        Public Property Capslock As Boolean
        Public Property RollOverSensitive As Boolean
        Public Property Symbol As String

        ''' <summary>
        ''' Each string is one keyboard row; the last key of the 13-letter top row starts at 2 + 12
        ''' * 39 = 470 and ends at 507.
        ''' </summary>
        Private Shared ReadOnly Rows() As String = {"ЁЙЦУКЕНГШЩЗХЪ", "ФЫВАПРОЛДЖЭ", "ЯЧСМИТЬБЮ"}

        Public Sub New()
            MyBase.New()
            For Row As Integer = 0 To Rows.Length - 1
                For Col As Integer = 0 To Rows(Row).Length - 1
                    Dim aKey As New Label
                    aKey.BackColor = Color.LemonChiffon
                    aKey.BorderStyle = BorderStyle.FixedSingle
                    aKey.Font = New Font("Microsoft Sans Serif", 14.25!, FontStyle.Bold)
                    ' Keys are 37 by 40 with a 2-pixel gap, so steps are 39 across and 42 down;
                    ' row 2, column 3 sits at (119, 86).
                    aKey.Location = New Point(2 + Col * 39, 2 + Row * 42)
                    aKey.Size = New Size(37, 40)
                    aKey.Text = Rows(Row).Chars(Col)
                    aKey.TextAlign = ContentAlignment.MiddleCenter
                    AddHandler aKey.Click, AddressOf Key_Click
                    AddHandler aKey.MouseHover, AddressOf Key_MouseHover
                    AddHandler aKey.MouseDown, AddressOf Key_MouseDown
                    AddHandler aKey.MouseUp, AddressOf Key_Release
                    ' Leaving a key also restores its colour, so a key dragged off while pressed,
                    ' or hovered, does not stay highlighted.
                    AddHandler aKey.MouseLeave, AddressOf Key_Release
                    Me.Controls.Add(aKey)
                Next
            Next
        End Sub

        Private Sub Key_Click(ByVal sender As Object, ByVal e As EventArgs)
            ' In hover mode a click does nothing, and Key_MouseHover ignores hovers in click mode.
            If RollOverSensitive = True Then Exit Sub
            SetSymbol(sender.Text)
            RaiseEvent KeyPressed()
        End Sub

        Private Sub Key_MouseHover(ByVal sender As Object, ByVal e As EventArgs)
            If RollOverSensitive = False Then Exit Sub
            sender.BackColor = Color.Azure
            SetSymbol(sender.Text)
            RaiseEvent RollOver()
        End Sub

        Private Sub Key_MouseDown(ByVal sender As Object, ByVal e As EventArgs)
            sender.BackColor = Color.Azure
        End Sub

        Private Sub Key_Release(ByVal sender As Object, ByVal e As EventArgs)
            sender.BackColor = Color.LemonChiffon
        End Sub

        Private Sub SetSymbol(ByVal Letter As String)
            ' Rows holds capitals, so ToUpper keeps "Ё" and ToLower gives "ё".
            Symbol = IIf(Capslock = True, Letter.ToUpper, Letter.ToLower)
        End Sub
    End Class
End Namespace
