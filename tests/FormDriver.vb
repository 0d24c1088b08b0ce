Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Form1 as the program shows it, with the key presses that reach its KeyDown.
''' </summary>
Friend Class KeyedForm
    Inherits Form1

    Public Sub Press(ByVal ParamArray keys() As Keys)
        For Each k As Keys In keys
            OnKeyDown(New KeyEventArgs(k))
        Next
    End Sub
End Class

''' <summary>
''' Drives a shown form: squares are tapped through handleClick, as the board's panels do, and
''' modal windows are answered from a timer running inside their message loop.
''' </summary>
Friend Module FormDriver

    Public Function Open() As KeyedForm
        Dim f As New KeyedForm()
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    Public Sub Play(ByVal f As Form1, ByVal moves As String)
        For Each m As String In moves.Split(" "c)
            f.handleClick(Asc(m(1)) - Asc("1"), Asc(m(0)) - Asc("a"))
            f.handleClick(Asc(m(3)) - Asc("1"), Asc(m(2)) - Asc("a"))
        Next
    End Sub

    Public Function Field(ByVal f As Form1, ByVal name As String) As Object
        Return GetType(Form1).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
    End Function

    Public Function BoardOf(ByVal f As Form1) As Board
        Return CType(Field(f, "board"), Board)
    End Function

    ''' <summary>
    ''' The next windows that open over the game are handed to the answers, one each, in order.
    ''' </summary>
    Public Sub Answer(ByVal ParamArray answers() As Action(Of Form))
        Dim t As New Timer With {.Interval = 50}
        Dim seen As New List(Of Form), answered As New List(Of Form)
        AddHandler t.Tick, Sub()
                               For Each w As Form In Application.OpenForms
                                   If TypeOf w Is Form1 OrElse Not w.Visible OrElse answered.Contains(w) Then Continue For
                                   'A window is answered on the tick after it shows, once its buttons are there.
                                   If Not seen.Contains(w) Then
                                       seen.Add(w)
                                   Else
                                       answered.Add(w)
                                       If answered.Count = answers.Length Then t.Stop()
                                       answers(answered.Count - 1)(w)
                                   End If
                                   Exit For
                               Next
                           End Sub
        t.Start()
    End Sub

    ''' <summary>
    ''' Clicks a button of each message box in turn, e.g. "Yes".
    ''' </summary>
    Public Sub Answer(ByVal ParamArray buttons() As String)
        Answer(buttons.Select(Function(b) New Action(Of Form)(Sub(w) ClickButton(w, b))).ToArray())
    End Sub

    Public Sub ClickButton(ByVal w As Control, ByVal text As String)
        For Each c As Control In w.Controls
            If TypeOf c Is Button AndAlso c.Text.Replace("&", "") = text Then
                CType(c, Button).PerformClick()
                Return
            End If
            ClickButton(c, text)
        Next
    End Sub

    ''' <summary>
    ''' Pumps the form's messages until the condition holds, for up to ten seconds.
    ''' </summary>
    Public Function WaitFor(ByVal condition As Func(Of Boolean)) As Boolean
        Dim until As Date = Date.Now.AddSeconds(10)
        Do Until condition()
            If Date.Now > until Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Return True
    End Function

    Public Function Pixel(ByVal square As Panel, ByVal x As Integer, ByVal y As Integer) As Drawing.Color
        Using bm As New Drawing.Bitmap(square.Width, square.Height)
            square.DrawToBitmap(bm, New Drawing.Rectangle(0, 0, square.Width, square.Height))
            Return bm.GetPixel(x, y)
        End Using
    End Function
End Module
