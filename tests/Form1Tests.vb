' Drives the real Form1 as the program does: shown, with its Load and Shown handlers run, and its controls clicked.
Public Class Form1Tests
    Implements IDisposable

    ' Answers each modal box that opens with Answer, as a user would click it away, and notes its caption
    ' and what Watch reads while it is open.
    Private Class DialogAnswerer
        Implements IDisposable
        Public Answer As DialogResult = DialogResult.OK
        Public ReadOnly Captions As New List(Of String)
        Public Watch As Func(Of String) = Function() Nothing
        Public ReadOnly Seen As New List(Of String)
        ''' <summary>
        ''' A WinForms timer ticks from the UI message loop, so it keeps firing inside a modal box's
        ''' own loop, checking for open boxes every 50 ms.
        ''' </summary>
        Private WithEvents Ticker As New Timer With {.Interval = 50, .Enabled = True}

        Private Sub Ticker_Tick(sender As Object, e As EventArgs) Handles Ticker.Tick
            ' ToList takes a snapshot first, because setting DialogResult closes the box and
            ' changes Application.OpenForms while it is being walked.
            For Each box In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal).ToList()
                Captions.Add(box.Text)
                ' Watch runs while the box is still open, so Seen holds the state the user would
                ' see behind that box.
                Seen.Add(Watch())
                box.DialogResult = Answer
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Ticker.Dispose()
        End Sub
    End Class

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts with a fresh answerer whose
    ''' captions list is empty.
    ''' </summary>
    Private ReadOnly Answerer As New DialogAnswerer

    Public Sub Dispose() Implements IDisposable.Dispose
        Answerer.Dispose()
    End Sub

    ' Shows the form and lets its events run until the instructions box has been answered.
    Private Function Start() As Form1
        Dim form As New Form1
        form.Show()
        ' The ten-second limit keeps a test from hanging if the instructions box never appears,
        ' while DoEvents lets Load, Shown and the ticker run.
        Dim deadline = DateTime.Now.AddSeconds(10)
        Do Until Answerer.Captions.Contains("Instructies") OrElse DateTime.Now > deadline
            Application.DoEvents()
        Loop
        Return form
    End Function

    ' The symbol cell that stands right beside a number's cell.
    Private Shared Function Symbol(form As Form1, number As Integer) As String
        ' Single throws unless exactly one label shows the number's text.
        Dim cell = form.Controls.OfType(Of Label).Single(Function(l) l.Text = number.ToString())
        ' A symbol label sits with its left edge at the number cell's right edge and on the same
        ' top.
        Return form.Controls.OfType(Of Label).Single(Function(l) l.Location = New Point(cell.Right, cell.Top)).Text
    End Function

    Private Shared Function Grid(form As Form1) As List(Of String)
        ' Collects the symbols beside cells 0 through 99, in order.
        Return Enumerable.Range(0, 100).Select(Function(n) Symbol(form, n)).ToList()
    End Function

    Private Shared Sub ClickToon(form As Form1)
        ' Assumes the form has exactly one button, so that button is the one that shows the shared
        ' symbol.
        form.Controls.OfType(Of Button).Single().PerformClick()
    End Sub

    Private Shared Function GreyBox(form As Form1) As Label
        Return form.Controls.OfType(Of Label).Single(Function(l) l.BackColor = Color.DarkGray)
    End Function

    Private Shared Sub AssertMultiplesOfNineShareOneSymbol(form As Form1)
        ' Checks 18, 27 and so on up to 81, eight multiples in all, against the symbol beside 9.
        For n = 18 To 81 Step 9
            Assert.Equal(Symbol(form, 9), Symbol(form, n))
        Next
    End Sub

    <Fact>
    Public Sub StartShowsTheGridAndTheInstructions()
        Using form = Start()
            Assert.All(Grid(form), Sub(cell) Assert.Equal(1, cell.Length))
            AssertMultiplesOfNineShareOneSymbol(form)
            Assert.Equal({"Instructies"}, Answerer.Captions)
        End Using
    End Sub

    <Fact>
    Public Sub ToonAndTheGreyBoxRevealTheSharedSymbolAndAskAgain()
        Using form = Start()
            Answerer.Answer = DialogResult.Yes
            Answerer.Watch = Function() GreyBox(form).Text
            Dim first = Symbol(form, 9)
            ClickToon(form)
            Dim second = Symbol(form, 9)
            ' Label has no PerformClick, and OnClick is protected, so reflection raises the grey
            ' box's Click.
            GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(GreyBox(form), {EventArgs.Empty})
            Assert.Equal({"Instructies", "Opnieuw?", "Opnieuw?"}, Answerer.Captions)
            ' The first entry is Nothing because Watch was set only after the instructions box was
            ' answered. The other two show that the grey box held the grid's shared symbol while
            ' each box was open.
            Assert.Equal({Nothing, first, second}, Answerer.Seen)
        End Using
    End Sub

    <Fact>
    Public Sub YesEmptiesTheGreyBoxAndDrawsNewSymbols()
        Using form = Start()
            Answerer.Answer = DialogResult.Yes
            Dim before = Grid(form)
            ClickToon(form)
            Assert.Equal("", GreyBox(form).Text)
            Assert.NotEqual(before, Grid(form))
            AssertMultiplesOfNineShareOneSymbol(form)
            Assert.True(form.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub NoClosesTheWindow()
        Using form = Start()
            Answerer.Answer = DialogResult.No
            ClickToon(form)
            Assert.True(form.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub ResizingKeepsTheClientAreaAt700By300()
        Using form = Start()
            form.Size = New Size(900, 500)
            ' Asking for 900 by 500 still yields a 700 by 300 client area.
            Assert.Equal(New Size(700, 300), form.ClientSize)
        End Using
    End Sub

End Class
