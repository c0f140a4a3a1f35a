Imports System.Reflection

''' <summary>
''' Drives Form1 as a user would: pumps its messages so that its timer ticks, answers its dialogs
''' once they show, and writes the short WAV files that the tests play.
''' </summary>
Module Harness
    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "TrayMusicTests")

    ''' <summary>
    ''' The test host gives this folder without its closing slash, where an exe's folder has one:
    ''' Form1 loads its icons from BaseDirectory + "icon/...".
    ''' </summary>
    Sub New()
        Dim setup As AppDomainSetup = GetType(AppDomain).GetMethod("getSetup", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(AppDomain.CurrentDomain, Nothing)
        If Not setup.ApplicationBase.EndsWith("/") Then setup.ApplicationBase &= "/"
        If Directory.Exists(Folder) Then Directory.Delete(Folder, True)
    End Sub

    ''' <summary>
    ''' Form1 shown and past its first timer tick, with the tracks in its list.
    ''' </summary>
    Function NewForm(ByVal ParamArray tracks() As String) As Form1
        Dim f As New Form1()
        f.Show()
        Pump(300)
        f.PlayList.Items.AddRange(tracks)
        Return f
    End Function

    Function Items(ByVal f As Form1) As String()
        Return f.PlayList.Items.Cast(Of String)().ToArray()
    End Function

    Sub Pump(ByVal ms As Integer)
        PumpUntil(Function() False, ms)
    End Sub

    Function PumpUntil(ByVal done As Func(Of Boolean), ByVal ms As Integer) As Boolean
        Dim clock = Stopwatch.StartNew()
        While Not done() AndAlso clock.ElapsedMilliseconds < ms
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
        Return done()
    End Function

    ''' <summary>
    ''' Answers the next modal dialog once it shows, or the next with this title.
    ''' </summary>
    Sub Answer(ByVal action As Action(Of Form), Optional ByVal title As String = Nothing)
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               Dim d = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(x) x.Modal AndAlso (title Is Nothing OrElse x.Text = title))
                               If d Is Nothing Then Return
                               t.Dispose()
                               action(d)
                           End Sub
        t.Start()
    End Sub

    Sub Press(ByVal d As Form, ByVal text As String)
        d.Controls.OfType(Of Button)().First(Function(b) b.Text = text).PerformClick()
    End Sub

    ''' <summary>
    ''' Types the names into the next file dialog and presses its Open or Save button.
    ''' </summary>
    Sub ChooseFiles(ByVal ParamArray names() As String)
        Answer(Sub(d)
                   Dim name = d.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle <> ComboBoxStyle.DropDownList)
                   name.Text = If(names.Length = 1, names(0), String.Join(" ", names.Select(Function(n) """" & n & """")))
                   CType(d.AcceptButton, Button).PerformClick()
               End Sub)
    End Sub

    ''' <summary>
    ''' Calls a control's protected On... method, the path its own window messages take.
    ''' </summary>
    Sub Raise(ByVal target As Object, ByVal method As String, ByVal e As EventArgs)
        target.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {e.GetType()}, Nothing).Invoke(target, {e})
    End Sub

    Sub TrayMouse(ByVal f As Form1, ByVal button As MouseButtons, ByVal clicks As Integer)
        Raise(f.TrayIcon, "OnMouseDown", New MouseEventArgs(button, clicks, 0, 0, 0))
    End Sub

    ''' <summary>
    ''' A silent 8 kHz mono WAV file of the given length, with title and artist tags if given.
    ''' </summary>
    Function Track(ByVal name As String, Optional ByVal seconds As Double = 5, Optional ByVal title As String = Nothing, Optional ByVal artist As String = "") As String
        Dim file = Path.Combine(Folder, name)
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        Dim size = CInt(8000 * seconds)
        Using w As New BinaryWriter(IO.File.Create(file))
            w.Write("RIFF".ToCharArray()) : w.Write(36 + size) : w.Write("WAVEfmt ".ToCharArray()) : w.Write(16)
            w.Write(CShort(1)) : w.Write(CShort(1)) : w.Write(8000) : w.Write(8000) : w.Write(CShort(1)) : w.Write(CShort(8))
            w.Write("data".ToCharArray()) : w.Write(size) : w.Write(New Byte(size - 1) {})
        End Using
        If title IsNot Nothing Then
            Using tags = TagLib.File.Create(file)
                tags.Tag.Title = title
                tags.Tag.Performers = {artist}
                tags.Save()
            End Using
        End If
        Return file
    End Function
End Module
