''' <summary>
''' Runs every method marked Test, each on a fresh data folder, and prints "N passed, N failed".
''' The program's folders (\application\telmetor.net, \diskonchip\telmetor.net) are moved aside
''' for the run and put back after it.
''' </summary>
Public Module Runner

    Public ReadOnly AppDir As String = "/application/telmetor.net/"
    Public ReadOnly DataDir As String = "/diskonchip/telmetor.net/"
    Public ReadOnly TestData As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data")

    Private passed, failed As Integer
    Private current As String
    Private started As DateTime

    <STAThread()>
    Public Function Main(ByVal args() As String) As Integer
        Console.SetOut(New StreamWriter(Console.OpenStandardOutput()) With {.AutoFlush = True})
        For Each d As String In {AppDir, DataDir}
            ' Left by a run that was stopped: the saved folder is the user's own.
            If Directory.Exists(Saved(d)) Then
                If Directory.Exists(d) Then Directory.Delete(d, True)
                Directory.Move(Saved(d), d)
            End If
            If Directory.Exists(d) Then Directory.Move(d, Saved(d))
        Next
        Try
            For Each t As Type In GetType(Runner).Assembly.GetTypes()
                For Each m As Reflection.MethodInfo In t.GetMethods()
                    If m.GetCustomAttributes(GetType(TestAttribute), False).Length = 0 Then Continue For
                    If args.Length > 0 AndAlso Not (t.Name & "." & m.Name).Contains(args(0)) Then Continue For
                    current = t.Name & "." & m.Name
                    started = DateTime.Now
                    Try
                        Dialogs.Clear()
                        Reset()
                        m.Invoke(Activator.CreateInstance(t), Nothing)
                        Dialogs.Finish()
                        passed += 1
                        Console.WriteLine("PASS " & current)
                    Catch ex As Exception
                        failed += 1
                        Dim inner As Exception = If(ex.InnerException, ex)
                        Console.WriteLine("FAIL " & current & ": " & inner.Message)
                        Console.WriteLine(inner.StackTrace)
                    Finally
                        Dialogs.Clear()
                        For Each f As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form)())
                            f.Dispose()
                        Next
                    End Try
                Next
            Next
        Finally
            Restore()
        End Try
        Console.WriteLine(passed & " passed, " & failed & " failed")
        Return If(failed = 0, 0, 1)
    End Function

    Private Sub Restore()
        For Each d As String In {AppDir, DataDir}
            If Directory.Exists(d) Then Directory.Delete(d, True)
            If Directory.Exists(Saved(d)) Then Directory.Move(Saved(d), d)
        Next
    End Sub

    ''' <summary>A test still running after a minute is stuck in a dialog loop: the run ends there.</summary>
    Public Sub CheckTime(ByVal dialogs As String)
        If (DateTime.Now - started).TotalSeconds < 60 Then Return
        Console.WriteLine("FAIL " & current & ": timed out; " & dialogs)
        Restore()
        Console.WriteLine(passed & " passed, " & failed + 1 & " failed")
        Environment.Exit(1)
    End Sub

    Private Function Saved(ByVal d As String) As String
        Return d.TrimEnd("/"c) & ".saved"
    End Function

    ''' <summary>Empty folders holding the shipped NORVATEC.INI and the test lookup files.</summary>
    Public Sub Reset()
        For Each d As String In {AppDir, DataDir}
            If Directory.Exists(d) Then Directory.Delete(d, True)
            Directory.CreateDirectory(d)
        Next
        File.Copy(Path.Combine(TestData, "NORVATEC.INI"), AppDir & "NORVATEC.INI")
        For Each f As String In Directory.GetFiles(TestData, "*.txt")
            File.Copy(f, DataDir & Path.GetFileName(f))
        Next
    End Sub

    ''' <summary>Sets keys of [Setup] in NORVATEC.INI before the program reads it.</summary>
    Public Sub SetIni(ByVal ParamArray keyValues() As String)
        Dim lines As New List(Of String)(File.ReadAllLines(AppDir & "NORVATEC.INI"))
        For i As Integer = 0 To keyValues.Length - 1 Step 2
            Dim key As String = keyValues(i)
            lines.RemoveAll(Function(l) l.StartsWith(key & "=", StringComparison.OrdinalIgnoreCase))
            lines.Add(key & "=" & keyValues(i + 1))
        Next
        File.WriteAllLines(AppDir & "NORVATEC.INI", lines)
    End Sub

    Public Function ReadIni(ByVal key As String) As String
        For Each l As String In File.ReadAllLines(AppDir & "NORVATEC.INI")
            If l.StartsWith(key & "=", StringComparison.OrdinalIgnoreCase) Then Return l.Substring(key.Length + 1)
        Next
        Return Nothing
    End Function

    ''' <summary>The main window, created and loaded as the program starts it.</summary>
    Public Function StartMain() As frmMain0
        Dim f As New frmMain0
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>The lines of scanned.dat, none when it is missing.</summary>
    Public Function Scanned() As String()
        If Not File.Exists(DataDir & "scanned.dat") Then Return New String() {}
        Return File.ReadAllLines(DataDir & "scanned.dat")
    End Function

    Public Sub Check(ByVal condition As Boolean, ByVal what As String)
        If Not condition Then Throw New Exception(what)
    End Sub

    Public Sub Equal(ByVal expected As Object, ByVal actual As Object, ByVal what As String)
        If Not Object.Equals(expected, actual) Then Throw New Exception(what & ": expected <" & Convert.ToString(expected) & "> but was <" & Convert.ToString(actual) & ">")
    End Sub
End Module

<AttributeUsage(AttributeTargets.Method)>
Public Class TestAttribute
    Inherits Attribute
End Class

''' <summary>
''' Answers the program's dialogs in order, as a user would: each answer waits for the top modal
''' window of its kind, then types into it or clicks on it. Message boxes are read and kept in
''' Messages. A window nobody expected is closed after a while and the test fails.
''' </summary>
Public Class Dialogs
    Private Class Reply
        Public Kind As String
        Public Act As Action(Of Form)
    End Class

    Private Shared ReadOnly answers As New Queue(Of Reply)
    Public Shared ReadOnly Messages As New List(Of String)
    Private Shared ReadOnly unexpected As New List(Of String)
    Private Shared WithEvents timer As New Timer With {.Interval = 40}
    Private Shared lastAct As DateTime
    Private Shared lastForm As Form
    Private Shared ReadOnly read As New HashSet(Of Form)

    Public Shared Sub Clear()
        answers.Clear()
        Messages.Clear()
        unexpected.Clear()
        read.Clear()
        timer.Start()
    End Sub

    ''' <summary>Fails when an expected dialog never came or an unexpected one did.</summary>
    Public Shared Sub Finish()
        If unexpected.Count > 0 Then Throw New Exception("unexpected dialogs: " & String.Join(" | ", unexpected))
        If answers.Count > 0 Then Throw New Exception("dialogs that never came: " & String.Join(", ", answers.Select(Function(a) a.Kind)))
    End Sub

    Private Shared Sub Add(ByVal kind As String, ByVal act As Action(Of Form))
        answers.Enqueue(New Reply With {.Kind = kind, .Act = act})
        timer.Start()
    End Sub

    ''' <summary>Types text into the form's input box and presses Enter.</summary>
    Public Shared Sub Type(Of T As Form)(ByVal text As String)
        Add(GetType(T).Name, Sub(f)
                                 Dim box As TextBox = CType(Find(f, "txtInput"), TextBox)
                                 box.Text = text
                                 Invoke(box, "OnKeyDown", New KeyEventArgs(Keys.Return))
                             End Sub)
    End Sub

    ''' <summary>Runs any action on the form, such as filling several fields.</summary>
    Public Shared Sub [Do](Of T As Form)(ByVal act As Action(Of T))
        Add(GetType(T).Name, Sub(f) act(CType(f, T)))
    End Sub

    ''' <summary>Clicks the named link or button of the form.</summary>
    Public Shared Sub Click(Of T As Form)(ByVal control As String)
        Add(GetType(T).Name, Sub(f) Press(Find(f, control)))
    End Sub

    ''' <summary>Reads the message box and presses its button (OK, Yes, No, Retry, Cancel).</summary>
    Public Shared Sub Answer(ByVal button As String)
        Add("MessageBox", Sub(f) ClickButton(f, button))
    End Sub

    Public Shared Sub Press(ByVal c As Control)
        If TypeOf c Is OpenNETCF.Windows.Forms.LinkLabel Then
            Invoke(c, "OnClick", EventArgs.Empty)
        Else
            CType(c, Button).PerformClick()
        End If
    End Sub

    ''' <summary>The form's control held under that name in its designer code.</summary>
    Public Shared Function Find(ByVal parent As Control, ByVal name As String) As Control
        Dim p As Reflection.PropertyInfo = parent.GetType().GetProperty(name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public)
        If p Is Nothing Then Throw New Exception(parent.GetType().Name & " has no control " & name)
        Return CType(p.GetValue(parent, Nothing), Control)
    End Function

    Public Shared Sub Invoke(ByVal c As Control, ByVal method As String, ByVal arg As Object)
        Dim t As Type = c.GetType()
        Dim m As Reflection.MethodInfo = Nothing
        Do While m Is Nothing
            m = t.GetMethod(method, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.DeclaredOnly)
            t = t.BaseType
        Loop
        m.Invoke(c, New Object() {arg})
    End Sub

    Private Shared Function IsMessageBox(ByVal f As Form) As Boolean
        Return f.GetType().FullName.StartsWith("System.Windows.Forms.MessageBox")
    End Function

    Private Shared Function MessageText(ByVal f As Form) As String
        Dim field As Reflection.FieldInfo = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        Return CStr(field.GetValue(f))
    End Function

    Private Shared Sub ClickButton(ByVal f As Form, ByVal text As String)
        For Each c As Control In f.Controls
            If TypeOf c Is Button AndAlso c.Text.Replace("&", "") = text Then
                CType(c, Button).PerformClick()
                Return
            End If
        Next
        Throw New Exception("no button " & text & " on message " & MessageText(f))
    End Sub

    Private Shared Function TopDialog() As Form
        For i As Integer = Application.OpenForms.Count - 1 To 0 Step -1
            Dim f As Form = Application.OpenForms(i)
            If f.Visible AndAlso f.Modal Then Return f
        Next
        Return Nothing
    End Function

    Private Shared Sub timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles timer.Tick
        Runner.CheckTime(String.Join(" | ", unexpected))
        Dim f As Form = TopDialog()
        If f Is Nothing Then Return
        If f IsNot lastForm Then
            lastForm = f
            lastAct = DateTime.Now
            If IsMessageBox(f) AndAlso read.Add(f) Then Messages.Add(MessageText(f))
            Return
        End If
        If (DateTime.Now - lastAct).TotalMilliseconds < 80 Then Return
        Dim kind As String = If(IsMessageBox(f), "MessageBox", f.GetType().Name)
        If answers.Count > 0 AndAlso answers.Peek().Kind = kind Then
            lastAct = DateTime.Now
            Dim a As Reply = answers.Dequeue()
            lastForm = Nothing
            ' Posted, so that a dialog the answer opens runs its loop outside this tick.
            f.BeginInvoke(New MethodInvoker(Sub()
                                                 Try
                                                     a.Act(f)
                                                 Catch ex As Exception
                                                     Dim inner As Exception = If(TypeOf ex Is Reflection.TargetInvocationException, ex.InnerException, ex)
                                                     unexpected.Add("answer to " & a.Kind & " failed: " & inner.ToString())
                                                 End Try
                                             End Sub))
        ElseIf (DateTime.Now - lastAct).TotalSeconds > 5 Then
            unexpected.Add(kind & If(IsMessageBox(f), " """ & MessageText(f) & """", "") & If(answers.Count > 0, " while waiting for " & answers.Peek().Kind, ""))
            lastAct = DateTime.Now
            If IsMessageBox(f) Then ClickButton(f, f.Controls.OfType(Of Button)().First().Text.Replace("&", "")) Else f.Close()
        End If
    End Sub
End Class
