''' <summary>
''' The state that Form1 and TreeList share, and the helpers both call.
''' </summary>
Public Module database
    Public T1, T2, T3, T4 As TextBox
    Public app, ver, exe, Pfad, dropfile As String
    ' 0: German texts, 1: English texts.
    Public Sprache As Integer
    ' 1: the file dialog opens a file, 2: it saves one.
    Public opensave As Integer
    ' False: the dialog fills T1/T2 (XML/TXT > CDB), True: T3/T4 (CDB > CSV).
    Public TT As Boolean
    Public cn As InTheHand.AdoceNet.Connection
    Public rs, rs3, rsTables As InTheHand.AdoceNet.Recordset

    Private Declare Sub SystemIdleTimerReset Lib "coredll.dll" ()

    ''' <summary>The program's own folder, with a trailing "\".</summary>
    Public Function apath() As String
        Return IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly().Location) & "\"
    End Function

    Public Sub readSprache()
        If Globalization.CultureInfo.CurrentUICulture.TwoLetterISOLanguageName = "de" Then Sprache = 0 Else Sprache = 1
    End Sub

    ''' <summary>11 shows the wait cursor, 0 the default one.</summary>
    Public Sub mouse(ByVal n As Integer)
        If n = 11 Then Cursor.Current = Cursors.WaitCursor Else Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Keeps the device awake during a long conversion. Where coredll does not exist, the error is
    ''' skipped and cleared, so the conversion goes on and does not take it for its own.
    ''' </summary>
    Public Sub noOff()
        On Error Resume Next
        SystemIdleTimerReset()
        Err.Clear()
    End Sub

    ' The path helpers take "\" as well as "/" as a separator.
    Private Function lastSeparator(ByVal pfad As String) As Integer
        Return Math.Max(InStrRev(pfad, "\"), InStrRev(pfad, "/"))
    End Function

    ''' <summary>The file name with its extension.</summary>
    Public Function datei12(ByVal pfad As String) As String
        Return Mid(pfad, lastSeparator(pfad) + 1)
    End Function

    ''' <summary>The folder, with its trailing separator.</summary>
    Public Function verz12(ByVal pfad As String) As String
        Return Left(pfad, lastSeparator(pfad))
    End Function

    ''' <summary>The extension, without the dot.</summary>
    Public Function datei3(ByVal pfad As String) As String
        Dim name As String = datei12(pfad)
        If InStrRev(name, ".") = 0 Then Return ""
        Return Mid(name, InStrRev(name, ".") + 1)
    End Function

    ''' <summary>The file name without its extension.</summary>
    Public Function datei8(ByVal pfad As String) As String
        Dim name As String = datei12(pfad)
        If InStrRev(name, ".") = 0 Then Return name
        Return Left(name, InStrRev(name, ".") - 1)
    End Function

    ''' <summary>The last part of a path: a folder's own name.</summary>
    Public Function verz11(ByVal pfad As String) As String
        Return datei12(pfad.TrimEnd("\"c, "/"c))
    End Function

    Public Function GetFileAttributes(ByVal pfad As String) As Integer
        Return IO.File.GetAttributes(pfad)
    End Function

    ''' <summary>A registry value, "" where it is missing.</summary>
    Public Function GetRegKeyX(ByVal hive As Microsoft.Win32.RegistryHive, ByVal key As String, ByVal valueName As String) As String
        Dim root = Microsoft.Win32.RegistryKey.OpenBaseKey(hive, Microsoft.Win32.RegistryView.Default)
        Dim found = root.OpenSubKey(key.TrimStart("\"c))
        If found Is Nothing Then Return ""
        Return CStr(found.GetValue(valueName, ""))
    End Function

    Public Sub Programminfo2()
        MsgBox(app & vbCrLf & "Version " & ver & vbCrLf & exe, MsgBoxStyle.Information, app)
    End Sub
End Module

Public Module msgbox_bas
    Public Sub MsgBoxB(ByVal prompt As String, ByVal buttons As MsgBoxStyle, ByVal title As String)
        MsgBox(prompt, buttons, title)
    End Sub
End Module

''' <summary>Orders the files of the dialog by name, case-insensitive.</summary>
Public Class FileNameComparer
    Implements IComparer

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Return String.Compare(CType(x, IO.FileInfo).Name, CType(y, IO.FileInfo).Name, True)
    End Function
End Class
