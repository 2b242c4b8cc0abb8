''' <summary>
''' Shows a 10-by-10 grid of numbered cells, each beside a random Wingdings symbol, for a number
''' trick. Any two-digit number minus its own two digits is a multiple of 9 (47-4-7=36), and the
''' cells numbered 18 to 81 in steps of 9 copy the symbol of cell 9. Load builds the grid and Shown
''' gives the instructions. The button, or the result label, then reveals that symbol and either
''' redraws the symbols through initialiseerRandomLabels or closes the form.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' Indexed by row, then column; cell (a, b) holds the number a*10+b, so 0 to 99 fill the grid
    ''' in reading order.
    ''' </summary>
    Dim LabelArray(9, 9) As Label
    Dim SymbolLabelArray(9, 9) As Label
    Friend WithEvents Toon As System.Windows.Forms.Button
    Friend WithEvents gedacht As System.Windows.Forms.Label


    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim a As Integer
        Dim b As Integer
        Dim Rand As New Random

        'build label array
        For a = 0 To 9
            For b = 0 To 9
                LabelArray(a, b) = New Label
                SymbolLabelArray(a, b) = New Label
            Next
        Next

        For a = 0 To 9
            For b = 0 To 9
                ' Rows are 25 pixels high and each number-symbol pair is 50 wide, with the symbol
                ' 25 pixels to its right. Cell (0, 9) sits at x=500 with its symbol at 525, so the
                ' grid ends at x=550, left of the button at 575.
                LabelArray(a, b).Location = New Point(50 * (b + 1), 25 * (a + 1))
                SymbolLabelArray(a, b).Location = New Point(50 * (b + 1) + 25, 25 * (a + 1))
                LabelArray(a, b).Size = New System.Drawing.Size(25, 25)
                SymbolLabelArray(a, b).Size = New System.Drawing.Size(25, 25)
                SymbolLabelArray(a, b).Font = New System.Drawing.Font("wingdings", 14, FontStyle.Regular, GraphicsUnit.Point)
                LabelArray(a, b).Font = New System.Drawing.Font("arial", 8, FontStyle.Regular, GraphicsUnit.Point)
                LabelArray(a, b).Text = "" & a * 10 + b
                ' Random.Next excludes its upper bound, so character codes run from 74 to 123.
                SymbolLabelArray(a, b).Text = Convert.ToChar(Rand.Next(74, 124))
                LabelArray(a, b).BackColor = Color.Beige
                SymbolLabelArray(a, b).BackColor = Color.Orange
                LabelArray(a, b).BorderStyle = BorderStyle.FixedSingle
                LabelArray(a, b).TextAlign = ContentAlignment.MiddleCenter
                SymbolLabelArray(a, b).BorderStyle = BorderStyle.FixedSingle
                SymbolLabelArray(a, b).TextAlign = ContentAlignment.MiddleCenter
                Me.Controls.Add(LabelArray(a, b))
                Me.Controls.Add(SymbolLabelArray(a, b))
            Next
        Next

        'bij 18 beginnen, is een 2-cijferg getal met verschillende cijfers, hetzelfde als bij positie 0,9, af te trekken ze op diagonaal legen
        For a = 18 To 81 Step 9
            ' Integer division and Mod turn a number back into its cell: 27 gives row 2, column 7.
            ' Cell 9 is the source, and 90 minus its digits is 81, so every possible result shares
            ' its symbol.
            SymbolLabelArray(a \ 10, a Mod 10).Text = SymbolLabelArray(0, 9).Text
        Next

        Toon = New Button
        Toon.Location = New Point(575, 25)
        Toon.Size = New System.Drawing.Size(75, 25)
        Toon.TextAlign = ContentAlignment.MiddleCenter
        Toon.Text = "Toon"
        Me.Controls.Add(Toon)

        gedacht = New Label
        gedacht.Location = New Point(575, 75)
        gedacht.Size = New System.Drawing.Size(75, 75)
        gedacht.Font = New System.Drawing.Font("wingdings", 28, FontStyle.Regular, GraphicsUnit.Point)
        gedacht.BackColor = Color.DarkGray
        gedacht.TextAlign = ContentAlignment.MiddleCenter
        gedacht.Text = ""
        Me.Controls.Add(gedacht)

        Me.ClientSize = New Size(700, 300)
    End Sub

    ''' <summary>
    ''' Also wired to the result label, so clicking that label acts the same as the button.
    ''' </summary>
    Private Sub Toon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Toon.Click, gedacht.Click
        gedacht.Text = SymbolLabelArray(0, 9).Text
        Dim antwoord = MessageBox.Show("Nog een keer?", "Opnieuw?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
        ' Yes starts a new round with the same numbers but new symbols; No closes the form.
        If antwoord = System.Windows.Forms.DialogResult.Yes Then
            gedacht.Text = ""
            initialiseerRandomLabels()
        Else
            Me.Close()
        End If
        Debug.WriteLine(antwoord)
    End Sub

    
    ''' <summary>
    ''' Redraws only the symbols, using the same multiples-of-9 rule as Load, so the trick still
    ''' holds each round.
    ''' </summary>
    Private Sub initialiseerRandomLabels()
        Dim a As Integer
        Dim b As Integer
        Dim Rand As New Random

        For a = 0 To 9
            For b = 0 To 9
                SymbolLabelArray(a, b).Text = Convert.ToChar(Rand.Next(74, 124))
            Next
        Next

        'bij 18 beginnen, is een 2-cijferg getal met verschillende cijfers, hetzelfde als bij positie 0,9, af te trekken ze op diagonaal legen

        For a = 18 To 81 Step 9
            SymbolLabelArray(a \ 10, a Mod 10).Text = SymbolLabelArray(0, 9).Text
        Next
    End Sub

    Private Sub Form1_shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        MessageBox.Show("-Neem een willekeurig getal van 2 cijfers." & vbNewLine & "-Trek nu van dat getal de 2 losse cijfers af" & vbNewLine & "-Onthou de figuur die naast het bekomen getal staat.", "Instructies", MessageBoxButtons.OK, MessageBoxIcon.None)
    End Sub

    Private Sub Form1_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Forces the size back after any resize, keeping the fixed layout.
        Me.ClientSize = New Size(700, 300)
    End Sub

End Class
