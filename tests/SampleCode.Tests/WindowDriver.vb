Imports System.IO
Imports System.Reflection

''' <summary>
''' Drives a window as a user does: its controls and timers are private WithEvents members, so they
''' are reached by name. The tag file in the reader's field is written by each test.
''' </summary>
Friend Module WindowDriver

    Public Function Ctl(Of T)(ByVal form As Form, ByVal name As String) As T
        Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
        Dim member As PropertyInfo = form.GetType().GetProperty(name, flags)
        If member IsNot Nothing Then Return CType(member.GetValue(form, Nothing), T)
        Return CType(form.GetType().GetField(name, flags).GetValue(form), T)
    End Function

    Public Sub Click(ByVal form As Form, ByVal name As String)
        Ctl(Of Button)(form, name).PerformClick()
    End Sub

    Public Sub ClickMenu(ByVal form As Form, ByVal name As String)
        Ctl(Of MenuItem)(form, name).PerformClick()
    End Sub

    ''' <summary>Raises a timer's Tick up to count times, as long as the timer stays enabled.</summary>
    Public Sub Tick(ByVal form As Form, ByVal timerName As String, Optional ByVal count As Integer = 1)
        Dim timer As Timer = Ctl(Of Timer)(form, timerName)
        Dim onTick As MethodInfo = GetType(Timer).GetMethod("OnTick", BindingFlags.Instance Or BindingFlags.NonPublic)
        For n As Integer = 1 To count
            If Not timer.Enabled Then Exit For
            onTick.Invoke(timer, New Object() {EventArgs.Empty})
        Next
    End Sub

    Public Sub ShowTab(ByVal form As Form, ByVal pageName As String)
        Ctl(Of TabControl)(form, "tabControl_Main").SelectedTab = Ctl(Of TabPage)(form, pageName)
    End Sub

    ''' <summary>Writes a tag file, puts it in the reader's field and lets the reader answer on every port.</summary>
    Public Sub UseTags(ByVal tags As String, Optional ByVal port As String = Nothing)
        Dim path As String = System.IO.Path.GetTempFileName()
        File.WriteAllText(path, tags)
        Environment.SetEnvironmentVariable("IIDDRV30_TAGS", path)
        Environment.SetEnvironmentVariable("IIDDRV30_PORT", port)
    End Sub

    ''' <summary>
    ''' Runs a user action that shows a message box, closes the box as a user would and returns the
    ''' captions of the boxes shown (Nothing when none showed).
    ''' </summary>
    Public Function CloseMessageBoxes(ByVal action As Action) As String
        Dim shown As String = Nothing
        Dim closer As New Timer()
        closer.Interval = 50
        AddHandler closer.Tick,
            Sub()
                For Each open As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    If open.Modal Then
                        shown &= MessageText(open) & ";"
                        open.DialogResult = DialogResult.OK
                    End If
                Next
            End Sub
        closer.Start()
        action()
        closer.Dispose()
        Return shown
    End Function

    ''' <summary>The message of a message box, as the user reads it (its caption when it has no text field).</summary>
    Private Function MessageText(ByVal box As Form) As String
        For Each field As FieldInfo In box.GetType().GetFields(BindingFlags.Instance Or BindingFlags.NonPublic)
            If field.FieldType Is GetType(String) AndAlso field.Name.ToLower().Contains("text") Then
                Return CStr(field.GetValue(box))
            End If
        Next
        Return box.Text
    End Function
End Module
