Imports System.Reflection

''' <summary>
''' What the tests share: the main window started as Main starts it, a folder of their own, and
''' a timer that closes the message box a click opens.
''' </summary>
Module Ui
    Function StartForm1(Optional ByVal culture As String = "en-US") As Form1
        Threading.Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo(culture)
        Dim window As New Form1
        window.Show()
        Return window
    End Function

    Function NewFolder() As String
        Dim folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>
    ''' Runs action while a timer closes the first message box that opens. Returns the box's title
    ''' and texts, or Nothing where none opened.
    ''' </summary>
    Function CloseMessageBox(ByVal action As Action) As String
        Dim shown As String = Nothing
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                Dim box = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name.Contains("MessageBox"))
                If box Is Nothing Then Return
                Dim texts = box.GetType().GetFields(BindingFlags.Instance Or BindingFlags.NonPublic).Select(Function(f) TryCast(f.GetValue(box), String))
                shown = box.Text & vbLf & String.Join(vbLf, texts)
                box.Close()
            End Sub
        timer.Start()
        action()
        timer.Dispose()
        Return shown
    End Function
End Module
