<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Each test shows a real Form1 over Mono's registry in a temporary folder, reset to a few file types.
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' Handler keys are built as Classes &amp; key &amp; Shellex, so the handler for an extension
    ''' or ProgID sits in HKLM\Software\Classes\&lt;key&gt;\shellex\&lt;guid&gt;, with its CLSID as
    ''' the default value.
    ''' </summary>
    Const Classes As String = "HKEY_LOCAL_MACHINE\Software\Classes\"
    Const Shellex As String = "\shellex\{8895b1c6-b41f-4c1c-a562-0d564250836f}"
    ''' <summary>
    ''' Of the three CLSIDs, only PlainText gets a CLSID entry below, so only it has a description
    ''' and module name for the form to show.
    ''' </summary>
    Const PlainText As String = "{1531d583-8375-4d3f-b5fb-d23bbd169f22}"
    Const Media As String = "{031EE060-67BC-460d-8847-E4A7C5E45A27}"
    Const Other As String = "{5d3a1f7e-2b4c-4e8d-9f06-1a2b3c4d5e6f}"

    ''' <summary>
    ''' Runs once, before the first instance touches My.Computer.Registry, so all tests share one
    ''' temporary registry folder that each constructor then resets.
    ''' </summary>
    Shared Sub New()
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(folder)
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", folder)
    End Sub

    Private ReadOnly form As Form1
    Private ReadOnly messages As New List(Of String)
    ''' <summary>
    ''' Message boxes and the About box block the test until they close; this timer still fires
    ''' every 50 ms while they run, so its tick handler can close them.
    ''' </summary>
    Private WithEvents answerTimer As New Timer With {.Interval = 50}
    ''' <summary>
    ''' The result given to each message box. Tests set it to No to decline a prompt.
    ''' </summary>
    Private answer As DialogResult = DialogResult.Yes

    Public Sub New()
        ' Passing False means a missing key is ignored, so the reset also works on the first run.
        ' The fixtures are: .txt points to ProgID txtfile, which has a handler; .mp3 and .xyz hold
        ' handlers directly; .log has ProgID logfile with no handler; .dat is an empty key.
        My.Computer.Registry.LocalMachine.DeleteSubKeyTree("Software\Classes", False)
        My.Computer.Registry.ClassesRoot.DeleteSubKeyTree("CLSID", False)
        My.Computer.Registry.SetValue(Classes & ".txt", "", "txtfile")
        My.Computer.Registry.SetValue(Classes & "txtfile" & Shellex, "", PlainText)
        My.Computer.Registry.SetValue(Classes & ".mp3" & Shellex, "", Media)
        My.Computer.Registry.SetValue(Classes & ".xyz" & Shellex, "", Other)
        My.Computer.Registry.SetValue(Classes & ".log", "", "logfile")
        My.Computer.Registry.LocalMachine.CreateSubKey("Software\Classes\.dat").Close()
        My.Computer.Registry.SetValue("HKEY_CLASSES_ROOT\CLSID\" & PlainText, "", "Plain-text preview handler")
        My.Computer.Registry.SetValue("HKEY_CLASSES_ROOT\CLSID\" & PlainText & "\InProcServer32", "", "textpreview.dll")
        ' The form is created only after the registry is seeded, so it sees these types when it
        ' loads.
        form = New Form1()
        form.Show()
        answerTimer.Start()
    End Sub

    ''' <summary>
    ''' xUnit makes a new instance for each test and disposes it afterwards, so each test gets its
    ''' own form and timer.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        answerTimer.Dispose()
        form.Close()
    End Sub

    ' Answers any open message box or About box, as a user would, and keeps what it shows.
    Private Sub answerTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles answerTimer.Tick
        ' ToList takes a copy first, because closing a dialog inside the loop changes OpenForms.
        For Each open As Form In Application.OpenForms.Cast(Of Form).ToList()
            If TypeOf open Is AboutBox1 Then
                Dim box As AboutBox1 = open
                messages.Add(box.Text & ": " & box.LabelProductName.Text & " " & box.LabelVersion.Text)
                box.OKButton.PerformClick()
            ElseIf open.Modal Then
                messages.Add(open.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(open))
                open.DialogResult = answer
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns Nothing when the shellex key is absent.
    ''' </summary>
    Private Function Handler(ByVal key As String) As Object
        Return My.Computer.Registry.GetValue(Classes & key & Shellex, "", Nothing)
    End Function

    Private Sub SelectType(ByVal extension As String)
        ' FindStringExact returns -1 for text that isn't listed, which clears the selection.
        form.ComboBox1.SelectedIndex = form.ComboBox1.FindStringExact(extension)
    End Sub

    Private Sub Apply(ByVal choice As RadioButton)
        choice.Checked = True
        form.Button1.PerformClick()
    End Sub

    <Fact>
    Public Sub StartListsOnlyExtensions()
        ' The items are sorted before comparing, so the order of the list doesn't matter. The
        ' ProgIDs txtfile and logfile are not listed, but .dat is, even with no default value.
        Assert.Equal({".dat", ".log", ".mp3", ".txt", ".xyz"}, form.ComboBox1.Items.Cast(Of String).OrderBy(Function(s) s))
    End Sub

    <Fact>
    Public Sub SelectingATypeShowsItsHandler()
        SelectType(".txt")
        ' The option buttons follow the stored handler: PlainText checks RadioButton1, Media
        ' checks RadioButton2, an unknown CLSID checks RadioButton4, and no handler checks
        ' RadioButton3.
        Assert.True(form.RadioButton1.Checked)
        Assert.Contains("GUID        : " & PlainText, form.TextBox1.Text)
        Assert.Contains("Description : Plain-text preview handler" & vbCrLf & "Module name : textpreview.dll", form.TextBox1.Text)
        Assert.Contains("registered on the ProgID (txtfile)", form.TextBox1.Text)
        Assert.False(form.Button1.Enabled)

        SelectType(".mp3")
        Assert.True(form.RadioButton2.Checked)
        Assert.Contains("registered on the file extension (.mp3)", form.TextBox1.Text)

        SelectType(".xyz")
        Assert.True(form.RadioButton4.Checked)

        SelectType(".log")
        Assert.True(form.RadioButton3.Checked)
        Assert.Equal("", form.TextBox1.Text)
        Assert.False(form.Button1.Enabled)
    End Sub

    ''' <summary>
    ''' A handler is written where the current one lives: on the extension for .mp3 and on the
    ''' ProgID txtfile for .txt. For .log it goes on logfile, because .log has a ProgID. For .dat it
    ''' goes on the extension, because .dat has no ProgID.
    ''' </summary>
    <Fact>
    Public Sub ApplyWritesTheHandlerWhereItWasFound()
        SelectType(".mp3")
        Apply(form.RadioButton1)
        Assert.Equal(PlainText, Handler(".mp3"))
        Assert.True(form.RadioButton1.Checked)

        SelectType(".txt")
        Apply(form.RadioButton2)
        Assert.Equal(Media, Handler("txtfile"))
        Assert.True(form.RadioButton2.Checked)

        SelectType(".log")
        Apply(form.RadioButton1)
        Assert.Equal(PlainText, Handler("logfile"))
        Assert.Null(Handler(".log"))
        Assert.Contains("registered on the ProgID (logfile)", form.TextBox1.Text)

        SelectType(".dat")
        Apply(form.RadioButton2)
        Assert.Equal(Media, Handler(".dat"))
        Assert.Empty(messages)
    End Sub

    <Fact>
    Public Sub NoneRemovesTheHandler()
        SelectType(".mp3")
        Apply(form.RadioButton3)
        ' None removes the whole shellex key, not just its value.
        Assert.Null(My.Computer.Registry.LocalMachine.OpenSubKey("Software\Classes\.mp3" & Shellex))
        SelectType(".txt")
        Apply(form.RadioButton3)
        Assert.Null(Handler("txtfile"))
        Assert.True(form.RadioButton3.Checked)

        SelectType(".dat")
        form.RadioButton1.Checked = True
        Apply(form.RadioButton3)
        ' With no handler present, None shows one message and creates no shellex key.
        Assert.Equal({"No handlers were present. No changes made."}, messages)
        Assert.Null(My.Computer.Registry.LocalMachine.OpenSubKey("Software\Classes\.dat\shellex"))
    End Sub

    <Fact>
    Public Sub AnUnregisteredTypeIsAddedOnlyWhenTheUserAgrees()
        ' The text is trimmed and lowercased to ".new". Answering No writes nothing, and answering
        ' Yes writes the handler; that makes two prompts.
        form.ComboBox1.Text = " .New "
        answer = DialogResult.No
        Apply(form.RadioButton2)
        Assert.Null(Handler(".new"))

        answer = DialogResult.Yes
        form.Button1.PerformClick()
        Assert.Equal(2, messages.Count)
        Assert.Equal(Media, Handler(".new"))
        Assert.Contains(".new", form.ComboBox1.Items.Cast(Of String))

        ' Text that is only whitespace is ignored, and no prompt is shown.
        form.ComboBox1.Text = "  "
        form.Button1.PerformClick()
        Assert.Equal(2, messages.Count)

        SelectType(".txt")
        ' Typing ".tx" over the selected .txt counts as a new type. It triggers a third prompt and
        ' is written on .tx, so txtfile is left unchanged.
        form.ComboBox1.Text = ".tx"
        Apply(form.RadioButton2)
        Assert.Equal(3, messages.Count)
        Assert.Equal(Media, Handler(".tx"))
        Assert.Equal(PlainText, Handler("txtfile"))
    End Sub

    <Fact>
    Public Sub RefreshListsANewType()
        My.Computer.Registry.SetValue(Classes & ".md", "", "mdfile")
        form.Button2.PerformClick()
        Assert.Contains(".md", form.ComboBox1.Items.Cast(Of String))
    End Sub

    <Fact>
    Public Sub DoubleClickCopiesTheDetails()
        ' OnMouseDoubleClick is protected, so it is called by reflection to simulate a
        ' double-click.
        Dim doubleClick = GetType(Control).GetMethod("OnMouseDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        SelectType(".log")
        doubleClick.Invoke(form.TextBox1, {New MouseEventArgs(MouseButtons.Left, 2, 5, 5, 0)})
        ' The details for .log are empty, so nothing is copied and no message appears.
        Assert.Empty(messages)

        SelectType(".txt")
        doubleClick.Invoke(form.TextBox1, {New MouseEventArgs(MouseButtons.Left, 2, 5, 5, 0)})
        Assert.Equal({"Contents copied to clipboard"}, messages)
        Assert.Equal(form.TextBox1.Text, Clipboard.GetText())
    End Sub

    <Fact>
    Public Sub AboutShowsNameAndVersionUntilOK()
        form.Button3.PerformClick()
        Assert.Equal({"About PreviewConfig: PreviewConfig Version 1.0.0.0"}, messages)
    End Sub

End Class
