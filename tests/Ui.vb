Imports System.Reflection
Imports System.Threading

' One window at a time: the tests share the registry, language.ini and the display.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives Form1 as a user does: opens it, raises its controls' events, answers the modal windows
''' it opens, and draws plates to count.
''' </summary>
Module Ui

    Sub ClearSettings()
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\Bririno\ColonyPicker", False)
    End Sub

    Function Start() As Form1
        Dim form As New Form1
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    Function StatusText(ByVal form As Form1, ByVal panel As Integer) As String
        Return form.Controls.OfType(Of StatusBar).Single().Panels(panel).Text
    End Function

    Sub Raise(ByVal target As Control, ByVal eventName As String, ByVal args As EventArgs)
        GetType(Control).GetMethod("On" & eventName, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {args})
    End Sub

    Sub Click(ByVal target As Control)
        Raise(target, "Click", EventArgs.Empty)
    End Sub

    Sub Mouse(ByVal target As Control, ByVal eventName As String, ByVal button As MouseButtons, ByVal x As Integer, ByVal y As Integer)
        Raise(target, eventName, New MouseEventArgs(button, 1, x, y, 0))
    End Sub

    ''' <summary>
    ''' Runs the action on the form's thread once that thread takes messages again; not at all
    ''' once the test has closed the form.
    ''' </summary>
    Sub Later(ByVal form As Form, ByVal action As Action)
        Dim timer As Threading.Timer = Nothing
        timer = New Threading.Timer(Sub(state)
                                        timer.Dispose()
                                        Try
                                            form.BeginInvoke(action)
                                        Catch closed As InvalidOperationException
                                        End Try
                                    End Sub, Nothing, 200, Timeout.Infinite)
    End Sub

    ''' <summary>
    ''' Takes a step and answers each modal window that it opens: a file dialog gets fileName and
    ''' Open, a message box is read and closed. Returns the last message, if any.
    ''' </summary>
    Function Answer(ByVal form As Form, ByVal stepTaken As Action, Optional ByVal fileName As String = Nothing) As String
        Dim said As String = Nothing
        Dim done As Boolean
        Dim reply As Action = Nothing
        reply = Sub()
                    If done Then Exit Sub
                    Later(form, reply)
                    ' A window that is not ready yet ignores the answer and gets it again.
                    Dim modal As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Modal)
                    If modal Is Nothing Then Exit Sub
                    If modal.GetType().Name = "MessageBoxForm" Then
                        said = CStr(modal.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(modal))
                        modal.Close()
                    Else
                        modal.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = fileName
                        modal.Controls.OfType(Of Button).First(Function(b) b.Text = "Open").PerformClick()
                    End If
                End Sub
        Later(form, reply)
        stepTaken()
        done = True
        Return said
    End Function

    Public ReadOnly ColonyRed As Color = Color.FromArgb(200, 40, 40)

    ''' <summary>A white plate with red discs, each given as centre x, centre y and radius.</summary>
    Function Plate(ByVal width As Integer, ByVal height As Integer, ParamArray discs As Integer()()) As Bitmap
        Dim bmp As New Bitmap(width, height)
        Fill(bmp, Color.White, Function(x, y) True)
        For Each d In discs
            Fill(bmp, ColonyRed, Function(x, y) (x - d(0)) ^ 2 + (y - d(1)) ^ 2 <= d(2) ^ 2)
        Next
        Return bmp
    End Function

    Sub Fill(ByVal bmp As Bitmap, ByVal colour As Color, ByVal inside As Func(Of Integer, Integer, Boolean))
        For x As Integer = 0 To bmp.Width - 1
            For y As Integer = 0 To bmp.Height - 1
                If inside(x, y) Then bmp.SetPixel(x, y, colour)
            Next
        Next
    End Sub

    ''' <summary>
    ''' A file in a folder of its own that the file dialog shows without thumbnails: Mono's dialog
    ''' hangs when Open is pressed while it draws thumbnails of image files.
    ''' </summary>
    Function NewFile() As String
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "ColonyCounterTests")
        IO.Directory.CreateDirectory(folder)
        Return IO.Path.Combine(folder, Guid.NewGuid().ToString() & ".plate")
    End Function

    Function SavePlate(ByVal bmp As Bitmap) As String
        Dim file As String = NewFile()
        bmp.Save(file, Imaging.ImageFormat.Png)
        Return file
    End Function

    Sub Drag(ByVal form As Form1, ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)
        Mouse(form.Picture1, "MouseDown", MouseButtons.Left, x1, y1)
        Mouse(form.Picture1, "MouseMove", MouseButtons.Left, x2, y2)
        Mouse(form.Picture1, "MouseUp", MouseButtons.Left, x2, y2)
    End Sub

    ''' <summary>Sets the bounds that take in the plates' red and leave out white.</summary>
    Sub SetRedBounds(ByVal form As Form1)
        form.Red1.Text = "230" : form.Red2.Text = "170"
        form.Green1.Text = "70" : form.Green2.Text = "10"
        form.Blue1.Text = "70" : form.Blue2.Text = "10"
    End Sub

    ''' <summary>Loads the plate, marks the area from (x1, y1) to (x2, y2) and sets the red bounds.</summary>
    Sub LoadAndMark(ByVal form As Form1, ByVal plateFile As String, ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)
        Answer(form, Sub() Click(form.Button3), plateFile)
        Drag(form, x1, y1, x2, y2)
        SetRedBounds(form)
    End Sub

    ''' <summary>What the picture shows, painted as the program paints it.</summary>
    Function Shown(ByVal form As Form1) As Bitmap
        Dim bmp As New Bitmap(form.Picture1.Width, form.Picture1.Height)
        Using g As Graphics = Graphics.FromImage(bmp)
            Raise(form.Picture1, "Paint", New PaintEventArgs(g, New Rectangle(Point.Empty, bmp.Size)))
        End Using
        Return bmp
    End Function

    Function GridRows(ByVal form As Form1) As List(Of String)
        Dim rows As New List(Of String)
        For r As Integer = 0 To form.Grid1.Rows - 1
            form.Grid1.Row = r
            Dim cells(3) As String
            For c As Integer = 0 To 3
                form.Grid1.Col = c
                cells(c) = form.Grid1.Text
            Next
            rows.Add(String.Join(",", cells))
        Next
        Return rows
    End Function

End Module
