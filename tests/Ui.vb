Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the programs as a user would: menu items by their text, boxes and buttons by name, the
''' mouse over a picture, and each modal dialog answered in turn by a timer while the program waits
''' on it.
''' </summary>
Friend Module Ui
    ''' <summary>
    ''' A new empty working folder.
    ''' </summary>
    Function NewFolder() As String
        Dim Folder As String = Path.Combine(Path.GetTempPath(), "ui" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Folder)
        Environment.CurrentDirectory = Folder
        Return Folder
    End Function

    ''' <summary>
    ''' Starts the program of the form's assembly through its entry point, runs the check on its main
    ''' window once that is shown, then closes it and returns it when the program has ended.
    ''' </summary>
    Function Start(Of T As Form)(ByVal Check As Action(Of T)) As T
        Dim Main As T = Nothing, Failure As Exception = Nothing
        Dim Before As Form() = Application.OpenForms.Cast(Of Form)().ToArray()
        Dim Ticker As New Timer With {.Interval = 50}
        AddHandler Ticker.Tick, Sub()
                                    Main = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible AndAlso Not Before.Contains(f))
                                    If Main Is Nothing Then Exit Sub
                                    Ticker.Stop()
                                    Try
                                        Check(Main)
                                    Catch ex As Exception
                                        Failure = ex
                                    End Try
                                    Main.Close()
                                End Sub
        Ticker.Start()
        GetType(T).Assembly.EntryPoint.Invoke(Nothing, If(GetType(T).Assembly.EntryPoint.GetParameters().Length = 0, Nothing, {New String() {}}))
        Ticker.Dispose()
        If Failure IsNot Nothing Then Throw New Exception("The check failed", Failure)
        Assert.NotNull(Main)
        Return Main
    End Function

    ''' <summary>
    ''' Writes a 648-wide SBIG frame into the working folder with the given pixel value at each column
    ''' and row (0-based), and returns its full name.
    ''' </summary>
    Function Sbig(ByVal Name As String, ByVal Height As Integer, ByVal Value As Func(Of Integer, Integer, Integer),
                  Optional ByVal Background As UInteger = 0, Optional ByVal Range As UInteger = 0) As String
        Dim Image As New Aplegen.CameraLib.SBIGImage With {.Height = Height, .Background = Background, .Range = Range}
        ReDim Image.PixelData(648 * Height - 1)
        For Index As Integer = 0 To Image.PixelData.Length - 1
            Image.PixelData(Index) = CUShort(Value(Index Mod 648, Index \ 648))
        Next
        Image.SaveImage(Path.GetFullPath(Name), Aplegen.CameraLib.SBIGImageFormat.SBIGSBI)
        Return Path.GetFullPath(Name)
    End Function

    ''' <summary>
    ''' Writes a FITS frame of 16-bit signed big-endian pixels into the working folder that the
    ''' programs read back as the given value (they add 32768), and returns its full name. Comment
    ''' cards stand before END; 30 of them make a header of 36 cards that fills its 2880-byte block.
    ''' </summary>
    Function Fits(ByVal Name As String, ByVal Width As Integer, ByVal Height As Integer, ByVal Value As Func(Of Integer, Integer, Integer),
                  Optional ByVal Comments As Integer = 0) As String
        Dim Cards As String = String.Concat({"SIMPLE  = T", "BITPIX  = 16", "NAXIS   = 2", "NAXIS1  = " & Width, "NAXIS2  = " & Height}.Concat(
            Enumerable.Repeat("COMMENT", Comments)).Concat({"END"}).Select(Function(c) c.PadRight(80)))
        Using Writer As New BinaryWriter(File.Create(Path.GetFullPath(Name)))
            Writer.Write(Text.Encoding.ASCII.GetBytes(Cards.PadRight(2880)))
            For Row As Integer = 0 To Height - 1
                For Column As Integer = 0 To Width - 1
                    Dim Word As Integer = Value(Column, Row) - 32768
                    Writer.Write(CByte((Word >> 8) And 255))
                    Writer.Write(CByte(Word And 255))
                Next
            Next
        End Using
        Return Path.GetFullPath(Name)
    End Function

    Sub Close(ByVal Window As Form)
        Window.Dispose()
        Settle()
    End Sub

    ''' <summary>
    ''' Lets the finalizers run while nothing draws: Mono's drawing library can corrupt its font cache
    ''' when the finalizer thread frees fonts as a window draws text.
    ''' </summary>
    Private Sub Settle()
        GC.Collect()
        GC.WaitForPendingFinalizers()
    End Sub

    Function Open(Of T As {Form, New})() As T
        Dim Window As New T
        Window.Show()
        Application.DoEvents()
        Return Window
    End Function

    ''' <summary>
    ''' Clicks the menu item at the end of the path of menu texts, answering the dialogs it opens.
    ''' </summary>
    Sub Click(ByVal Window As Form, ByVal MenuPath As String, ParamArray Answers() As Action(Of Form))
        Dim Items As ToolStripItemCollection = Window.Controls.OfType(Of MenuStrip)().First().Items
        Dim Item As ToolStripMenuItem = Nothing
        For Each Name As String In MenuPath.Split(">"c)
            Item = Items.OfType(Of ToolStripMenuItem)().Single(Function(i) i.Text = Name.Trim())
            Items = Item.DropDownItems
        Next
        Using New Dialogs(Answers)
            Item.PerformClick()
        End Using
    End Sub

    ''' <summary>
    ''' Clicks the menu item and presses Abort as soon as the program shows it.
    ''' </summary>
    Sub ClickThenAbort(ByVal Window As Form, ByVal MenuPath As String, ParamArray Answers() As Action(Of Form))
        Dim Abort As Button = CType(Find(Window, "btnAbort"), Button)
        Using Ticker As New Timer With {.Interval = 100}
            AddHandler Ticker.Tick, Sub()
                                        If Abort.Visible Then Ticker.Stop() : Abort.PerformClick()
                                    End Sub
            Ticker.Start()
            Click(Window, MenuPath, Answers)
        End Using
    End Sub

    Sub Press(ByVal Window As Form, ByVal ButtonName As String)
        Using New Dialogs({})
            CType(Find(Window, ButtonName), Button).PerformClick()
        End Using
    End Sub

    Function Find(ByVal Window As Control, ByVal Name As String) As Control
        Return Window.Controls.Find(Name, True).Single()
    End Function

    ''' <summary>
    ''' Moves the mouse to (X, Y) over the named control and returns what the named box then shows.
    ''' </summary>
    Function Hover(ByVal Window As Form, ByVal Over As String, ByVal X As Integer, ByVal Y As Integer, ByVal Readout As String) As String
        GetType(Control).GetMethod("OnMouseMove", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(
            Find(Window, Over), {New MouseEventArgs(MouseButtons.None, 0, X, Y, 0)})
        Return Find(Window, Readout).Text
    End Function

    Function Pixel(ByVal Window As Form, ByVal Picture As String, ByVal X As Integer, ByVal Y As Integer) As Color
        Return CType(CType(Find(Window, Picture), PictureBox).Image, Bitmap).GetPixel(X, Y)
    End Function

    Function Grey(ByVal Level As Integer) As Color
        Return Color.FromArgb(Level, Level, Level)
    End Function

    ''' <summary>
    ''' Types into an input box or a file dialog's name field and presses OK, Open or Save.
    ''' </summary>
    Function Enter(ByVal Text As String) As Action(Of Form)
        Return Sub(Dialog)
                   Dim Field As Control = All(Of ComboBox)(Dialog).FirstOrDefault(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                   If Field Is Nothing Then Field = All(Of TextBox)(Dialog).First()
                   Field.Text = Text
                   PressButton(Dialog, "OK", "Open", "Save")
               End Sub
    End Function

    ''' <summary>
    ''' Checks that a message box says the text (or has it within), then presses OK.
    ''' </summary>
    Function Says(ByVal Text As String) As Action(Of Form)
        Return Sub(Dialog)
                   Dim Shown As Object = Dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(Dialog)
                   Assert.Contains(Text, CStr(Shown))
                   PressButton(Dialog, "OK")
               End Sub
    End Function

    ''' <summary>
    ''' Fills the named boxes of one of the programs' own dialogs, then presses the button.
    ''' </summary>
    Function Fill(ByVal ButtonText As String, ParamArray NamesAndValues() As String) As Action(Of Form)
        Return Sub(Dialog)
                   For i As Integer = 0 To NamesAndValues.Length - 1 Step 2
                       Find(Dialog, NamesAndValues(i)).Text = NamesAndValues(i + 1)
                   Next
                   PressButton(Dialog, ButtonText)
               End Sub
    End Function

    ''' <summary>
    ''' Checks the named boxes of a dialog as it opens, then presses the button.
    ''' </summary>
    Function Shows(ByVal ButtonText As String, ParamArray NamesAndValues() As String) As Action(Of Form)
        Return Sub(Dialog)
                   For i As Integer = 0 To NamesAndValues.Length - 1 Step 2
                       Assert.Equal(NamesAndValues(i + 1), Find(Dialog, NamesAndValues(i)).Text)
                   Next
                   PressButton(Dialog, ButtonText)
               End Sub
    End Function

    Private Sub PressButton(ByVal Dialog As Form, ParamArray Texts() As String)
        All(Of Button)(Dialog).First(Function(b) Texts.Contains(b.Text.Replace("&", ""))).PerformClick()
    End Sub

    Private Function All(Of T As Control)(ByVal Parent As Control) As IEnumerable(Of T)
        Return Parent.Controls.Cast(Of Control)().SelectMany(Function(c) All(Of T)(c).Concat(If(TypeOf c Is T, {CType(c, T)}, {})))
    End Function

    ''' <summary>
    ''' Answers the modal dialogs that open while it lives, in order, and fails when one is left
    ''' unanswered or an unexpected one opens.
    ''' </summary>
    Private Class Dialogs
        Implements IDisposable
        Private ReadOnly Answers As Queue(Of Action(Of Form))
        Private ReadOnly Answered As New List(Of Form)
        Private WithEvents Ticker As New Timer With {.Interval = 50}
        Private Failure As Exception

        Sub New(ByVal Answers() As Action(Of Form))
            Me.Answers = New Queue(Of Action(Of Form))(Answers)
            Ticker.Start()
        End Sub

        Private Sub Ticker_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Ticker.Tick
            Dim Dialog As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(
                Function(f) f.Modal AndAlso f.Visible AndAlso Not Answered.Contains(f))
            If Dialog Is Nothing Then Exit Sub
            Answered.Add(Dialog)
            Dim Answer As Action(Of Form) = If(Answers.Count = 0, Nothing, Answers.Dequeue())
            ' Answered from the message loop, so that the ticker, which Mono does not fire again
            ' while it ticks, can answer a dialog that this answer opens.
            Dialog.BeginInvoke(New Action(Sub()
                                              Try
                                                  If Answer Is Nothing Then Throw New Exception("Unexpected dialog " & Dialog.GetType().Name & " " & Dialog.Text)
                                                  Answer(Dialog)
                                              Catch ex As Exception
                                                  If Failure Is Nothing Then Failure = ex
                                                  Dialog.DialogResult = DialogResult.Cancel
                                              End Try
                                          End Sub))
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Ticker.Dispose()
            Settle()
            If Failure IsNot Nothing Then Throw New Exception("A dialog failed", Failure)
            Assert.True(Answers.Count = 0, Answers.Count & " dialog(s) never opened")
        End Sub
    End Class
End Module
