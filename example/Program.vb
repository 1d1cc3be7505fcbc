' Stand-in for the host program: loads ucPI, wires its events and shows it, and does no more.
Imports J2BasePI
Imports J2BasePI.App_Library

''' <summary>
''' Runs ucPI in a bare window the way a host would. It answers the plug-in's settings requests from
''' an in-memory store, shows its settings object in a PropertyGrid dialog, prints its identity and
''' WebData to the console, and then runs the form. The handlers are attached before
''' PluginInitialized and before SortOrder and Enabled are read, because reading those without a
''' SettingsAction handler throws.
''' </summary>
Module Program
    ' The host's store of plug-in settings XML, by setting name.
    Private ReadOnly Store As New Dictionary(Of String, String) From {{"General", New clsPluginSettings().SerializeToXML}}

    <STAThread>
    Sub Main(args As String())
        Dim oForm As New Form With {.Width = 460, .Height = 320}
        Project_Public.oApp = oForm

        Dim oPlugin As New ucPI With {.Dock = DockStyle.Fill}
        AddHandler oPlugin.SettingsAction, AddressOf OnSettingsAction
        AddHandler oPlugin.PropertyGridSettings, AddressOf OnPropertyGridSettings
        AddHandler oPlugin.WebDataChanged, Sub(sender, e) Console.WriteLine("WebDataChanged: " & sender.WebData)
        CType(oPlugin, iJ2BasePI).PluginInitialized()

        Console.WriteLine(String.Join(Environment.NewLine, oPlugin.AboutFullName, oPlugin.AboutDescription, oPlugin.AboutAuthor, oPlugin.AboutCopyright,
                                      "Version " & oPlugin.AboutVersion.ToString & ", " & oPlugin.AboutDate.ToString, oPlugin.DLLFile,
                                      "UID " & oPlugin.UID.ToString, "SortOrder " & oPlugin.SortOrder & ", Enabled " & oPlugin.Enabled))
        ' An optional first argument is applied as the starting WebData. For example,
        ' <WebData><AgeConfirmationRequired>True</AgeConfirmationRequired></WebData> checks the
        ' age box, and malformed text clears both boxes.
        If args.Length > 0 Then oPlugin.WebData = args(0)

        Dim oLogo As New PictureBox With {.Image = oPlugin.Logo, .SizeMode = PictureBoxSizeMode.AutoSize}
        Dim oSettings As New Button With {.Text = "Settings...", .AutoSize = True}
        AddHandler oSettings.Click, Sub() oPlugin.EditSettings()
        Dim oBar As New FlowLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True}
        oBar.Controls.AddRange({oLogo, oSettings})
        ' Call is needed here because a statement cannot begin with New.
        Call New ToolTip().SetToolTip(oLogo, oPlugin.ToolTipText)

        oForm.Text = oPlugin.Name
        oForm.Controls.AddRange({oPlugin, oBar})
        AddHandler oForm.FormClosing, Sub() Console.WriteLine("WebData: " & oPlugin.WebData)
        Application.Run(oForm)
    End Sub

    Private Sub OnSettingsAction(sender As iJ2BasePI, ByRef e As PluginSettingsEventArgs)
        If e.SettingAction = PluginSettingsEventArgs.enumSettingAction.GetValue Then
            ' A missing name answers Nothing, which makes reading SortOrder or Enabled throw.
            ' Store is seeded with "General", the name the plug-in asks for, so that does not
            ' happen.
            e.SettingValue = If(Store.ContainsKey(e.SettingName), Store(e.SettingName), Nothing)
        Else
            Store(e.SettingName) = e.SettingValue
            Console.WriteLine("Stored " & e.SettingName & ": " & e.SettingValue)
        End If
    End Sub

    ' Shows the settings in a PropertyGrid; OK clears Cancel so that the plug-in saves them.
    Private Sub OnPropertyGridSettings(sender As Object, e As System.ComponentModel.CancelEventArgs)
        Using oDialog As New Form With {.Text = "Settings", .Width = 360, .Height = 300}
            Dim oOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Bottom}
            Dim oCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Dock = DockStyle.Bottom}
            ' The sender is the plug-in's clsPluginSettings object, which the grid edits in place.
            ' The plug-in saves it only when Cancel is cleared.
            oDialog.Controls.AddRange({New PropertyGrid With {.SelectedObject = sender, .Dock = DockStyle.Fill}, oOK, oCancel})
            If oDialog.ShowDialog() = DialogResult.OK Then e.Cancel = False
        End Using
    End Sub
End Module
