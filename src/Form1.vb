''' <summary>
''' Lets the user see and change which preview handler class ID is registered for a file extension
''' under HKLM\Software\Classes. PopulateComboBox lists the extensions. Picking one runs
''' GetPreviewType, which reads the extension's default value as a ProgID and looks for a handler
''' under the ProgID's or the extension's shellex GUID subkey. It records where the handler was
''' found in intLocation, sets the radio buttons, and calls GetGUIDInfo to show the class details
''' from HKEY_CLASSES_ROOT. Button1 writes or deletes the handler at the place GetPreviewType
''' recorded, so GetPreviewType must have run for the current text first; Button1 then rereads the
''' registry and disables itself.
''' </summary>
Public Class Form1

    Dim readValue
    ''' <summary>
    ''' The three hive roots are assigned once in Form1_Load, before anything reads through them.
    ''' </summary>
    Dim HKCU As Microsoft.Win32.RegistryKey
    Dim HKLM As Microsoft.Win32.RegistryKey
    Dim HKCR As Microsoft.Win32.RegistryKey
    ''' <summary>
    ''' Trimmed default value of the selected extension key, set by GetPreviewType; Button1_Click
    ''' uses it to build ProgID paths for intLocation 2 and for the associated case of intLocation
    ''' 0.
    ''' </summary>
    Dim strProgID As String
    Dim intLocation As Integer
    ''' <summary>
    ''' True when the extension's default value named a ProgID, even if that ProgID has no handler;
    ''' Button1_Click uses it to pick where a new handler goes.
    ''' </summary>
    Dim IsAssociated As Boolean
    'intLocation values => 
    'HKLM\Software\Classes\File_Extension = 0
    'HKLM\Software\Classes\File_Extension\shellex = 1
    'HKLM\Software\Classes\ProgID  = 2

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        HKCU = My.Computer.Registry.CurrentUser
        HKCR = My.Computer.Registry.ClassesRoot
        HKLM = My.Computer.Registry.LocalMachine

        ' PopulateComboBox reads through the HKLM field, so the roots must be assigned first.
        PopulateComboBox()

    End Sub

    Public Sub PopulateComboBox()
        ' Cleared first so that a refresh through Button2 does not list extensions twice.
        ComboBox1.Items.Clear()
        Dim regKey As Microsoft.Win32.RegistryKey = HKLM.OpenSubKey("SOFTWARE\Classes", False)

        Dim strFileExtension As String
        ' The names are copied out, so the key can be closed before the loop.
        Dim arrSubKeys() As String = regKey.GetSubKeyNames() 'gets the subkey names as array of strings
        regKey.Close()

        For Each strFileExtension In arrSubKeys
            ' Only names that start with a dot are listed, so ".txt" is kept and a ProgID such as
            ' "txtfile" is skipped.
            If strFileExtension.Substring(0, 1) = "." Then
                ComboBox1.Items.Add(strFileExtension)
            End If
        Next

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim strHandler As String = ""
        ' The trimmed text is written back, so every later lookup and registry path uses it
        ' without spaces.
        ComboBox1.Text = Trim(ComboBox1.Text)
        If ComboBox1.Text = "" Then
            Exit Sub
        End If

        ' When RadioButton4 is checked, strHandler stays empty, so the click takes the same
        ' removal path as RadioButton3.
        If RadioButton1.Checked = True Then
            strHandler = "{1531d583-8375-4d3f-b5fb-d23bbd169f22}"
        End If

        If RadioButton2.Checked = True Then
            strHandler = "{031EE060-67BC-460d-8847-E4A7C5E45A27}"
        End If

        If RadioButton3.Checked = True Then
            strHandler = ""
        End If

        ' -1 means no listed extension matches the typed text exactly. Only then is the type
        ' treated as unregistered.
        If ComboBox1.FindStringExact(ComboBox1.Text) = -1 Then
            ' Asking to remove a handler from an unlisted type has nothing to act on, so the click
            ' ends quietly.
            If strHandler = "" Then
                Exit Sub
            Else
                If MsgBox("The specified file type is not registered in your system. Do you want to add it?", MsgBoxStyle.YesNo, "PreviewConfig") = MsgBoxResult.Yes Then
                    Try
                        ' A new type gets its handler directly on the extension key, in lower
                        ' case, which GetPreviewType later reports as intLocation 1.
                        My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\Software\Classes\" & LCase(ComboBox1.Text) & "\shellex\{8895b1c6-b41f-4c1c-a562-0d564250836f}", "", strHandler, Microsoft.Win32.RegistryValueKind.String)
                    Catch ex1 As System.Security.SecurityException
                        MsgBox("Access is denied")
                    Catch ex2 As ArgumentException
                        MsgBox(ex2.Message)
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    Finally
                    End Try
                    ' The list is reloaded so that the newly created extension key is listed.
                    Call PopulateComboBox()
                End If
            End If

        Else

            Try
                ' An empty handler means removal, from wherever GetPreviewType found the handler.
                If strHandler = "" Then
                    If intLocation = 1 Then
                        ' DeleteSubKey throws ArgumentException when the subkey is absent, and the
                        ' empty handler for that exception below ignores it.
                        My.Computer.Registry.LocalMachine.DeleteSubKey("Software\Classes\" & LCase(ComboBox1.Text) & "\shellex\{8895b1c6-b41f-4c1c-a562-0d564250836f}")
                    ElseIf intLocation = 2 Then
                        My.Computer.Registry.LocalMachine.DeleteSubKey("Software\Classes\" & strProgID & "\shellex\{8895b1c6-b41f-4c1c-a562-0d564250836f}")
                    ElseIf intLocation = 0 Then
                        MsgBox("No handlers were present. No changes made.")
                    End If
                Else
                    If intLocation = 1 Then
                        My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\Software\Classes\" & LCase(ComboBox1.Text) & "\shellex\{8895b1c6-b41f-4c1c-a562-0d564250836f}", "", strHandler, Microsoft.Win32.RegistryValueKind.String)

                    ElseIf intLocation = 0 Then
                        ' There is no handler yet. An associated type gets it on its ProgID, and
                        ' any other type gets it on the extension key itself.
                        If IsAssociated = True Then
                            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\Software\Classes\" & strProgID & "\shellex\{8895b1c6-b41f-4c1c-a562-0d564250836f}", "", strHandler, Microsoft.Win32.RegistryValueKind.String)
                            ' With intLocation 0 the extension normally has no handler subkey, so
                            ' DeleteSubKey throws ArgumentException after the ProgID value is
                            ' already written. The empty ArgumentException handler swallows it, so
                            ' the write still stands.
                            My.Computer.Registry.LocalMachine.DeleteSubKey("Software\Classes\" & LCase(ComboBox1.Text) & "\shellex\{8895b1c6-b41f-4c1c-a562-0d564250836f}")
                        Else
                            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\Software\Classes\" & LCase(ComboBox1.Text) & "\shellex\{8895b1c6-b41f-4c1c-a562-0d564250836f}", "", strHandler, Microsoft.Win32.RegistryValueKind.String)
                        End If

                    ElseIf intLocation = 2 Then
                        ' The handler is written on the ProgID first, then any copy on the
                        ' extension key is deleted. If there is no copy, the ArgumentException is
                        ' ignored and the write stands.
                        My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\Software\Classes\" & strProgID & "\shellex\{8895b1c6-b41f-4c1c-a562-0d564250836f}", "", strHandler, Microsoft.Win32.RegistryValueKind.String)
                        My.Computer.Registry.LocalMachine.DeleteSubKey("Software\Classes\" & LCase(ComboBox1.Text) & "\shellex\{8895b1c6-b41f-4c1c-a562-0d564250836f}")
                    End If
                End If

            Catch ex1 As System.Security.SecurityException
                MsgBox("Access is denied.")
            Catch ex2 As UnauthorizedAccessException
                MsgBox("Access exception occurred")
            Catch ex3 As ArgumentException
            Catch ex As Exception
                MsgBox(ex.Message)
            Finally
                ' Runs even after an error, so intLocation, the radio buttons and the text box
                ' always show the registry as it now is.
                GetPreviewType()
                ' Must follow GetPreviewType, because its radio changes fire CheckedChanged, which
                ' turns the button back on.
                Button1.Enabled = False
            End Try
        End If

    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        GetPreviewType()
        ' Disabled after the reread for the same reason: GetPreviewType's radio changes enable the
        ' button.
        Button1.Enabled = False
    End Sub

    Public Sub GetPreviewType()

        ' Everything is reset first, so an early exit on a read error leaves no stale handler or
        ' location behind.
        RadioButton1.Checked = False
        RadioButton2.Checked = False
        RadioButton3.Checked = False
        RadioButton4.Checked = False
        intLocation = 0
        TextBox1.Text = ""
        IsAssociated = False

        ' This local readValue hides the form-level field, so the field is not touched here.
        Dim readValue As String

        ' GetValue returns Nothing when the key or value is missing, and VB Trim turns Nothing
        ' into an empty string.
        Try
            'intLocation values => 
            'HKLM\Software\Classes\File_Extension\ = 0
            'HKLM\Software\Classes\File_Extension\shellex\ = 1
            'HKLM\Software\Classes\ProgID = 2
            strProgID = Trim(My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\Classes\" & ComboBox1.Text, "", Nothing))

            If strProgID = Nothing Or strProgID = "" Then
                readValue = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\Classes\" & ComboBox1.Text & "\shellex\{8895b1c6-b41f-4c1c-a562-0d564250836f}", "", Nothing)
                ' In VB an empty string also equals Nothing, so an empty default value counts as
                ' no handler.
                If readValue = Nothing Then
                    intLocation = 0
                Else
                    intLocation = 1
                End If
            Else
                IsAssociated = True
                ' The ProgID is checked before the extension, so when both hold a handler, the
                ' ProgID one is shown and intLocation is 2.
                readValue = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\Classes\" & strProgID & "\shellex\{8895b1c6-b41f-4c1c-a562-0d564250836f}", "", Nothing)

                If readValue = Nothing Then
                    ' A ProgID without a handler falls back to the extension's own subkey, which
                    ' gives intLocation 1 if a handler is found there.
                    readValue = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\Classes\" & ComboBox1.Text & "\shellex\{8895b1c6-b41f-4c1c-a562-0d564250836f}", "", Nothing)
                    If readValue = Nothing Then
                        intLocation = 0
                    Else
                        intLocation = 1
                    End If
                Else
                    intLocation = 2
                End If
            End If
        Catch ex1 As System.Security.SecurityException
            MsgBox("Access Denied - Error occurred while reading a value")
            ' Leaving here skips the radio selection, so every option stays unchecked.
            Exit Sub
        End Try

        ' Nothing or an empty string selects RadioButton3, and any string other than the two known
        ' GUIDs selects RadioButton4.
        Select Case readValue
            Case Nothing
                RadioButton3.Checked = True
            Case Is = Nothing
                RadioButton3.Checked = True
            Case Is = "{1531d583-8375-4d3f-b5fb-d23bbd169f22}"
                RadioButton1.Checked = True
                'Text plain-text
                Call GetGUIDInfo(readValue)
            Case Is = "{031EE060-67BC-460d-8847-E4A7C5E45A27}"
                RadioButton2.Checked = True
                'media
                Call GetGUIDInfo(readValue)
            Case Else
                RadioButton4.Checked = True
                'Assume that an unknown GUID has been entered, and hence, RadioButton4 is checked
                Call GetGUIDInfo(readValue)
        End Select

    End Sub

    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        ' CheckedChanged fires both for the button that becomes checked and for the one that
        ' becomes unchecked, so any change of option enables Button1.
        Button1.Enabled = True
    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        Button1.Enabled = True
    End Sub

    Private Sub RadioButton3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged
        Button1.Enabled = True
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Call PopulateComboBox()
    End Sub

    ''' <summary>
    ''' Reads the class's default value, its InProcServer32 module and its LocalServer32 entry from
    ''' HKEY_CLASSES_ROOT\CLSID. A missing entry comes back as Nothing and Trim turns it into an
    ''' empty line in the report.
    ''' </summary>
    Public Sub GetGUIDInfo(ByVal strGUID As String)

        Dim strDescription As String
        Dim strModule As String
        Dim strLocalServer As String

        TextBox1.Text = ""
        strDescription = Trim(My.Computer.Registry.GetValue("HKEY_CLASSES_ROOT\CLSID\" & strGUID, "", Nothing))
        strModule = Trim(My.Computer.Registry.GetValue("HKEY_CLASSES_ROOT\CLSID\" & strGUID & "\InProcserver32", "", Nothing))
        strLocalServer = Trim(My.Computer.Registry.GetValue("HKEY_CLASSES_ROOT\CLSID\" & strGUID & "\LocalServer32", "", Nothing))

        TextBox1.Text = "Preview Handler information:"
        TextBox1.Text = TextBox1.Text & vbCrLf & vbCrLf & "GUID        : " & strGUID & vbCrLf & "Description : " & strDescription & vbCrLf & "Module name : " & strModule & vbCrLf & "Localserver : " & strLocalServer

        ' For intLocation 0 no note is added.
        If intLocation = 1 Then
            ' The note reports the location that GetPreviewType found.
            TextBox1.Text = TextBox1.Text + vbCrLf + vbCrLf + "Note: Preview Handler is registered on the file extension (" + Trim(ComboBox1.Text) + ")"
        ElseIf intLocation = 2 Then
            TextBox1.Text = TextBox1.Text + vbCrLf + vbCrLf + "Note: Preview Handler is registered on the ProgID (" + strProgID + ")"
        End If


    End Sub

    Private Sub TextBox1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextBox1.MouseDoubleClick
        ' An empty box is not copied, so the clipboard keeps its contents.
        If TextBox1.Text = "" Then
            Exit Sub
        End If

        ' The clipboard is cleared first, so only the report text is left on it.
        Clipboard.Clear()
        Clipboard.SetText(TextBox1.Text)
        MsgBox("Contents copied to clipboard")
    End Sub

    Private Sub TextBox1_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.MouseHover
        ToolTip1.SetToolTip(TextBox1, "Double-click to copy contents to clipboard")
    End Sub

    Private Sub Button2_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.MouseHover
        ToolTip1.SetToolTip(Button2, "Refreshes the file extension listings")
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Shown modally, so the main form waits until the box is closed.
        AboutBox1.ShowDialog()
    End Sub

End Class
