Imports J2BasePI
Imports J2BasePI.App_Library

' Drives ucPI as a host does: through its public members, events and child controls.
Public Class ucPITests
    ''' <summary>
    ''' Both flags are set, in the form ucPI reads and writes. Tests start from this value to see a
    ''' later one clear the boxes.
    ''' </summary>
    Private Const Both As String = "<WebData><AgeConfirmationRequired>True</AgeConfirmationRequired><ExcludeFromDeliveryTotal>True</ExcludeFromDeliveryTotal></WebData>"

    ''' <summary>
    ''' Searches all nested controls by Name. Single throws when the name matches none or more than
    ''' one control, so a renamed or duplicated child fails the test here.
    ''' </summary>
    Private Shared Function Child(Of T As Control)(oPlugin As ucPI, sName As String) As T
        Return CType(oPlugin.Controls.Find(sName, True).Single, T)
    End Function

    Private Shared Function AgeBox(oPlugin As ucPI) As CheckBox
        Return Child(Of CheckBox)(oPlugin, "chkAgeConfirmationRequired")
    End Function

    Private Shared Function ExcludeBox(oPlugin As ucPI) As CheckBox
        Return Child(Of CheckBox)(oPlugin, "chkExcludeFromDeliveryTotal")
    End Function

    <Fact>
    Public Sub ShowsEditorAndRecordsStateOnLoad()
        ' oApp is made non-Nothing for this test only. Finally restores Nothing so the other
        ' tests, which don't set it, see the default.
        Project_Public.oApp = New Object
        Try
            Using oForm As New Form, oPlugin As New ucPI
                oForm.Controls.Add(oPlugin)
                ' Showing the form raises the control's Load, where the state checked below is set
                ' up.
                oForm.Show()
                Assert.Equal("Age Confirmation Required", AgeBox(oPlugin).Text)
                Assert.Equal("Exclude from Delilvery Total", ExcludeBox(oPlugin).Text)
                Assert.NotNull(Child(Of Button)(oPlugin, "btnMenu").Image)
                ' Whatever WebData the load left behind is read back. After the box is changed by
                ' hand, assigning that same text must not reset it, which shows the loaded value
                ' was recorded as the last one applied.
                Dim sLoaded As String = oPlugin.WebData
                AgeBox(oPlugin).Checked = True
                oPlugin.WebData = sLoaded
                Assert.True(AgeBox(oPlugin).Checked)
            End Using
        Finally
            Project_Public.oApp = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub LoadsWebDataAndSkipsARepeatedValue()
        ' Spaces around True are accepted, and an absent element leaves its box unchecked.
        Dim oPlugin As New ucPI, sAgeOnly As String = "<WebData><AgeConfirmationRequired> True </AgeConfirmationRequired></WebData>"
        oPlugin.WebData = sAgeOnly
        Assert.True(AgeBox(oPlugin).Checked)
        Assert.False(ExcludeBox(oPlugin).Checked)
        ' The box is cleared by hand, then the identical text is assigned again. The setter skips
        ' a value equal to the last one applied, so the box stays clear.
        AgeBox(oPlugin).Checked = False
        oPlugin.WebData = sAgeOnly
        Assert.False(AgeBox(oPlugin).Checked)
    End Sub

    <Theory>
    <InlineData(Nothing)>
    <InlineData("<WebData><AgeConfirmationRequired>True")>
    Public Sub NothingOrMalformedWebDataUnchecksBoth(sValue As String)
        ' Starting from Both, Nothing and a truncated document each clear both boxes, rather than
        ' keeping the old state or throwing.
        Dim oPlugin As New ucPI
        oPlugin.WebData = Both
        oPlugin.WebData = sValue
        Assert.False(AgeBox(oPlugin).Checked)
        Assert.False(ExcludeBox(oPlugin).Checked)
    End Sub

    <Fact>
    Public Sub WebDataHoldsOnlyCheckedBoxes()
        Dim oPlugin As New ucPI
        ExcludeBox(oPlugin).Checked = True
        ' Parsing and reprinting without formatting makes the comparison ignore whitespace. The
        ' unchecked age box produces no element at all rather than False.
        Assert.Equal("<WebData><ExcludeFromDeliveryTotal>True</ExcludeFromDeliveryTotal></WebData>", XElement.Parse(oPlugin.WebData).ToString(SaveOptions.DisableFormatting))
    End Sub

    <Fact>
    Public Sub OnlyUserEditsRaiseWebDataChanged()
        Dim oPlugin As New ucPI, oSenders As New List(Of Object)
        AddHandler oPlugin.WebDataChanged, Sub(sender, e) oSenders.Add(sender)
        ' Setting WebData in code raises nothing. Only the box change counts, exactly once, with
        ' the control itself as sender.
        oPlugin.WebData = Both
        Assert.Empty(oSenders)
        AgeBox(oPlugin).Checked = False
        Assert.Same(oPlugin, Assert.Single(oSenders))
    End Sub

    <Fact>
    Public Sub MenuButtonCopiesWebDataToClipboard()
        Using oForm As New Form, oPlugin As New ucPI
            oForm.Controls.Add(oPlugin)
            ' The form is shown so the control has a handle and its context menu can become
            ' visible when the button is clicked.
            oForm.Show()
            oPlugin.WebData = Both
            Child(Of Button)(oPlugin, "btnMenu").PerformClick()
            Assert.True(oPlugin.ContextMenuStrip.Visible)
            Dim oItem As ToolStripItem = Assert.Single(oPlugin.ContextMenuStrip.Items.Cast(Of ToolStripItem))
            Assert.Equal("Copy XML Data to Clipboard", oItem.Text)
            ' The menu holds a single item, which puts the current WebData text on the clipboard.
            oItem.PerformClick()
            Assert.Equal(oPlugin.WebData, Clipboard.GetText())
        End Using
    End Sub

    <Fact>
    Public Sub ReadsSettingsOnceFromTheHost()
        Dim oPlugin As New ucPI, oAsked As New List(Of PluginSettingsEventArgs)
        ' ByRef matches the event's signature, so the value set here reaches the plug-in.
        AddHandler oPlugin.SettingsAction, Sub(sender As iJ2BasePI, ByRef e As PluginSettingsEventArgs)
                                               oAsked.Add(e)
                                               e.SettingValue = New clsPluginSettings With {.SortOrder = 7, .Enabled = True}.SerializeToXML
                                           End Sub
        ' Reading SortOrder and then Enabled raises SettingsAction just once, so the settings are
        ' fetched on first use and kept. The request is a GetValue for "General", with the plug-in
        ' as Plugin.
        Assert.Equal(7, oPlugin.SortOrder)
        Assert.True(oPlugin.Enabled)
        Dim oArgs As PluginSettingsEventArgs = Assert.Single(oAsked)
        Assert.Equal(PluginSettingsEventArgs.enumSettingAction.GetValue, oArgs.SettingAction)
        Assert.Equal("General", oArgs.SettingName)
        Assert.Same(oPlugin, oArgs.Plugin)
    End Sub

    <Fact>
    Public Sub SettingsNeedAHandlerAndAValue()
        Dim oPlugin As New ucPI, bEdited As Boolean = False
        ' With no SettingsAction handler, reading SortOrder throws. With a handler that returns
        ' Nothing, reading Enabled throws a different message, and EditSettings then returns
        ' without raising PropertyGridSettings or throwing.
        Assert.Equal("Event 'SettingsAction' is not handled!", Assert.ThrowsAny(Of Exception)(Function() oPlugin.SortOrder).Message)
        AddHandler oPlugin.SettingsAction, Sub(sender As iJ2BasePI, ByRef e As PluginSettingsEventArgs) e.SettingValue = Nothing
        AddHandler oPlugin.PropertyGridSettings, Sub(sender, e) bEdited = True
        Assert.Equal("Could not get Settigns for this Plugin!", Assert.ThrowsAny(Of Exception)(Function() oPlugin.Enabled).Message)
        oPlugin.EditSettings()
        Assert.False(bEdited)
    End Sub

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub EditSettingsSavesOnlyWhenTheGridClearsCancel(bCancel As Boolean)
        ' Starts as default settings XML, so SortOrder is 0. The handler serves it on GetValue and
        ' replaces it on SetValue.
        Dim oPlugin As New ucPI, sStored As String = New clsPluginSettings().SerializeToXML
        AddHandler oPlugin.SettingsAction, Sub(sender As iJ2BasePI, ByRef e As PluginSettingsEventArgs)
                                               If e.SettingAction = PluginSettingsEventArgs.enumSettingAction.GetValue Then
                                                   e.SettingValue = sStored
                                               Else
                                                   sStored = e.SettingValue
                                               End If
                                           End Sub
        AddHandler oPlugin.PropertyGridSettings, Sub(sender, e)
                                                     ' The grid handler edits the settings object in
                                                     ' place. The plug-in raises the event with Cancel
                                                     ' set, so only clearing it saves: bCancel True keeps
                                                     ' 0, while False stores 3.
                                                     CType(sender, clsPluginSettings).SortOrder = 3
                                                     If Not bCancel Then e.Cancel = False
                                                 End Sub
        oPlugin.EditSettings()
        Assert.Equal(If(bCancel, 0, 3), clsPluginSettings.DeserializeFromXML(sStored).SortOrder)
    End Sub

    <Fact>
    Public Sub IdentifiesItself()
        ' Version and date come from the assembly and its file, and DLLFile is the full path. The
        ' tooltip repeats the description, and the logo is 32 pixels wide.
        Dim oPlugin As New ucPI, oAssembly As Reflection.Assembly = GetType(ucPI).Assembly
        Assert.Equal("Talmero XML Web Data", oPlugin.Name)
        Assert.Equal(oPlugin.AboutDescription, oPlugin.ToolTipText)
        Assert.Equal(oAssembly.GetName.Version, oPlugin.AboutVersion)
        Assert.Equal(IO.File.GetLastWriteTime(oAssembly.Location), oPlugin.AboutDate)
        Assert.Equal(IO.Path.GetFullPath(oAssembly.Location), oPlugin.DLLFile)
        Assert.Equal(32, oPlugin.Logo.Width)
    End Sub
End Class
