' A WinForms user control that works as a host plugin and edits a small XML string of two yes/no
' flags through two checkboxes. It also gives the host its identity, settings and a context menu.
' The WebData getter builds the XML from the checkbox states, and the setter parses XML back into
' them. A flag stops change events from firing while the setter writes to the checkboxes, so only
' user edits raise WebDataChanged. Settings come from the host by raising SettingsAction, so a
' handler must be attached before SortOrder, Enabled or EditSettings are used.
Imports System.Reflection
Imports J2
Imports J2BasePI
Imports J2BasePI.App_Library

<System.ComponentModel.DefaultBindingProperty("WebData")>
Public Class ucPI
    Implements J2BasePI.iJ2BasePI,
               IBSPI.IIBSPI,
               IBSPI.iWebData,
               J2BasePI.iJ2BaseSettingsPI,
               J2BasePI.iUserControl

#Region "IIBSPI"
#Region "IIBSPI.iWebData"

    Public Event WebDataChanged(sender As IBSPI.iWebData, e As EventArgs) Implements IBSPI.iWebData.WebDataChanged

    ''' <summary>
    ''' Holds the last string given to the setter, which skips all work when the new value equals
    ''' it; Nothing and an empty string count as equal.
    ''' </summary>
    Private _LastValue As String = Nothing
    ''' <summary>
    ''' True only while the setter writes to the checkboxes, so those programmatic changes are not
    ''' reported back as user edits.
    ''' </summary>
    Private _UpdatingWebData As Boolean = False
    Public Property WebData As String Implements IBSPI.iWebData.WebData
        Get
            ' Only checked flags are written, and an unchecked box leaves its element out. With
            ' only the age box checked the result is a WebData element holding
            ' AgeConfirmationRequired with the value True; with both unchecked it is an empty
            ' WebData element.
            Dim xElementWebData As New XElement("WebData", "")

            With chkAgeConfirmationRequired
                If .Checked Then
                    xElementWebData.Add(New XElement("AgeConfirmationRequired", "True"))
                End If
            End With

            With chkExcludeFromDeliveryTotal
                If .Checked Then
                    xElementWebData.Add(New XElement("ExcludeFromDeliveryTotal", "True"))
                End If
            End With

            Return xElementWebData.ToString
        End Get
        Set(value As String)
            ' The value is compared with the last string set, not with the current checkboxes.
            ' Setting that same string again after the user has toggled a box leaves the boxes as
            ' they are.
            If If(_LastValue, "").Equals(If(value, "")) Then
                Exit Property
            Else
                _UpdatingWebData = True
                _LastValue = value

                Try
                    Dim xElementWebData As New XElement("WebData", "")

                    Try
                        ' Unparsable input, including Nothing, falls back to an empty element, so
                        ' both boxes end up unchecked instead of raising an error.
                        xElementWebData = XElement.Parse(value)
                    Catch
                        xElementWebData = New XElement("WebData", "")
                    End Try


                    With chkAgeConfirmationRequired
                        ' A missing element reads as "False" through DefaultIfEmpty. Single throws
                        ' if the element appears more than once, and CBool throws on text that is
                        ' not a boolean. Either error goes to the outer Catch, and in that case
                        ' the later checkbox is not updated.
                        .Checked = CBool(xElementWebData.Elements("AgeConfirmationRequired").DefaultIfEmpty(New XElement("Sub", "False")).Single.Value.Trim)
                    End With



                    With chkExcludeFromDeliveryTotal
                        .Checked = CBool(xElementWebData.Elements("ExcludeFromDeliveryTotal").DefaultIfEmpty(New XElement("Sub", "False")).Single.Value.Trim)
                    End With


                Catch ex As Exception
                    MsgBox("Unable to extract data from WebData!" & Environment.NewLine & Environment.NewLine & ex.GetFullErrorMessage(True))
                Finally
                    ' Clearing the flag in Finally keeps later user edits raising WebDataChanged
                    ' even after a parse error.
                    _UpdatingWebData = False
                End Try
            End If


        End Set
    End Property
    ''' <summary>
    ''' Both checkboxes share this handler, so a change to either one raises the single
    ''' WebDataChanged event.
    ''' </summary>
    Private Sub WebDataValueChanged(sender As Object, e As EventArgs) Handles chkExcludeFromDeliveryTotal.CheckedChanged, chkAgeConfirmationRequired.CheckedChanged
        If _UpdatingWebData Then Exit Sub
        RaiseEvent WebDataChanged(Me, EventArgs.Empty)
    End Sub

#End Region

#End Region

#Region "J2BasePI Interaces"

#Region "iJ2BasePI"
    Private Sub PluginInitialized() Implements iJ2BasePI.PluginInitialized

    End Sub
#End Region

#Region "IJ2BaseSettingsPI"
    Private _Settings As clsPluginSettings = Nothing
    Public ReadOnly Property SortOrder As Byte Implements J2BasePI.iJ2BaseSettingsPI.SortOrder
        Get
            ' Loads the settings once and then reuses the cached object; an exception is thrown if
            ' the host supplies no value.
            GetSettings()
            Return _Settings.SortOrder
        End Get
    End Property
    Public ReadOnly Property Enabled As Boolean Implements J2BasePI.iJ2BaseSettingsPI.Enabled
        Get
            GetSettings()
            Return _Settings.Enabled
        End Get
    End Property

#End Region

#Region "iJ2BaseAboutPI"

    Public ReadOnly Property AboutAuthor As String Implements J2BasePI.iJ2BaseAboutPI.AboutAuthor
        Get
            Return "Northwind Labs Development Team"
        End Get
    End Property

    Public ReadOnly Property AboutCopyright As String Implements J2BasePI.iJ2BaseAboutPI.AboutCopyright
        Get
            Return "© Northwind Labs"
        End Get
    End Property

    Public ReadOnly Property AboutDescription As String Implements J2BasePI.iJ2BaseAboutPI.AboutDescription
        Get
            Return "GUI for Talmero XML Web Data"
        End Get
    End Property

    Public ReadOnly Property AboutFullName As String Implements J2BasePI.iJ2BaseAboutPI.AboutFullName
        Get
            Return "Talmero XML Web Data"
        End Get
    End Property

    Public ReadOnly Property AboutDate As Date Implements J2BasePI.iJ2BaseAboutPI.AboutDate
        Get
            Return System.Reflection.Assembly.GetExecutingAssembly.LastWriteTime
        End Get
    End Property

    Public ReadOnly Property AboutVersion As Version Implements J2BasePI.iJ2BaseAboutPI.AboutVersion
        Get
            Return System.Reflection.Assembly.GetExecutingAssembly.AssemblyVersion
        End Get
    End Property

    Public ReadOnly Property DLLFile As String Implements J2BasePI.iJ2BaseAboutPI.DLLFile
        Get
            Return New IO.FileInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FullName
        End Get
    End Property

#End Region

#Region "iJ2BaseGUIPI"
    Private _ContextMenuStrip As System.Windows.Forms.ContextMenuStrip = Nothing
    Public ReadOnly Property ContextMenuStrip As ContextMenuStrip Implements J2BasePI.iJ2BaseGUIPI.ContextMenuStrip
        Get

            ' The menu is built on first access and then reused. Its only item copies the current
            ' WebData string.
            If _ContextMenuStrip Is Nothing Then
                _ContextMenuStrip = New ContextMenuStrip
                _ContextMenuStrip.Items.Add(New ToolStripMenuItem("Copy XML Data to Clipboard", Nothing, Sub() CopyXMLToClipboard()))
            End If
            Return _ContextMenuStrip
        End Get
    End Property


    Public ReadOnly Property ToolTipText As String Implements J2BasePI.iJ2BaseGUIPI.ToolTipText
        Get
            Return AboutDescription
        End Get
    End Property

    Public ReadOnly Property UID As System.Guid Implements J2BasePI.iJ2BaseGUIPI.UID
        Get
            Return Guid.Parse("b2addb72-1a38-4bc6-87e9-695e2ec5f1a4")
        End Get
    End Property

    Public ReadOnly Property Logo As Image Implements J2BasePI.iJ2BaseGUIPI.Logo
        Get

            Return My.Resources.Talmero_WebData
        End Get
    End Property

#End Region

#Region "iJ2BasePI"
    Public ReadOnly Property Name As String Implements J2BasePI.iJ2BasePI.Name
        Get
            Return AboutFullName

        End Get


    End Property

#End Region


#Region "iJ2BaseSettingsPI"

    Public Event PropertyGridSettings(sender As Object, e As System.ComponentModel.CancelEventArgs) Implements J2BasePI.iJ2BaseSettingsPI.PropertyGridSettings

    Public Event SettingsAction(sender As J2BasePI.iJ2BasePI, ByRef e As J2BasePI.PluginSettingsEventArgs) Implements J2BasePI.iJ2BaseSettingsPI.SettingsAction
    Public Property enuSettingsType As J2BasePI.App_Library.enumPluginSettingsType Implements J2BasePI.iJ2BaseSettingsPI.enuSettingsType
    Public Property GetSuffixName As String = "" Implements J2BasePI.iJ2BaseSettingsPI.GetSuffixName
    ''' <summary>
    ''' Raising the event with no subscriber throws, so every settings lookup needs the host to
    ''' subscribe first.
    ''' </summary>
    Friend Sub RaiseSettingAction(ByRef e As J2BasePI.PluginSettingsEventArgs) Implements J2BasePI.iJ2BaseSettingsPI.RaiseSettingAction
        If SettingsActionEvent IsNot Nothing Then
            RaiseEvent SettingsAction(Me, e)
        Else
            Throw New System.Exception("Event 'SettingsAction' is not handled!")
        End If
    End Sub

#End Region
#End Region

#Region "EditSettings"
    ''' <summary>
    ''' Reads the "General" settings from the host, then raises PropertyGridSettings with Cancel
    ''' already set to True. Only when a handler clears Cancel are the settings, possibly edited,
    ''' serialized and sent back as SetValue in the same event args object. If the host returns no
    ''' value, nothing happens.
    ''' </summary>
    Sub EditSettings() Implements J2BasePI.iJ2BaseSettingsPI.EditSettings
        Dim oSettings As clsPluginSettings = Nothing

        Dim oSettingEventArgs As New J2BasePI.PluginSettingsEventArgs With {
               .SettingAction = PluginSettingsEventArgs.enumSettingAction.GetValue,
            .Plugin = Me,
            .SettingName = "General"}

        RaiseSettingAction(oSettingEventArgs)

        If oSettingEventArgs.SettingValue IsNot Nothing Then
            oSettings = J2BasePI.App_Library.clsPluginSettings.DeserializeFromXML(oSettingEventArgs.SettingValue)
            Dim oCancelEventArgs As New System.ComponentModel.CancelEventArgs With {.Cancel = True}
            RaiseEvent PropertyGridSettings(oSettings, oCancelEventArgs)

            If oCancelEventArgs.Cancel = False Then
                oSettingEventArgs.SettingValue = oSettings.SerializeToXML
                oSettingEventArgs.SettingAction = J2BasePI.PluginSettingsEventArgs.enumSettingAction.SetValue
                RaiseSettingAction(oSettingEventArgs)
            End If
        End If
    End Sub

#End Region

#Region "Context Menu"
    Private Sub btnMenu_Click(sender As Object, e As EventArgs) Handles btnMenu.Click
        ' Opens the menu at the cursor's screen position instead of anchoring it to the button.
        Me.ContextMenuStrip.Show(Control.MousePosition)
    End Sub
    Private Sub CopyXMLToClipboard()
        My.Computer.Clipboard.SetText(WebData)
    End Sub

#End Region
    Private Sub ucPI_Load(sender As Object, e As EventArgs) Handles Me.Load
        If Project_Public.oApp IsNot Nothing Then
            ' Assigning WebData to itself runs the getter on the current checkboxes and passes the
            ' result through the setter. That records it as _LastValue and reapplies the same
            ' states with events suppressed. It happens only when Project_Public.oApp is set.
            WebData = WebData
        End If


    End Sub

    ''' <summary>
    ''' The settings are fetched once, through the same GetValue request that EditSettings uses.
    ''' After the first success, later calls return at once.
    ''' </summary>
    Private Sub GetSettings()
        If _Settings IsNot Nothing Then Exit Sub
        Dim oSettingEventArgs As New J2BasePI.PluginSettingsEventArgs With {
                               .SettingAction = PluginSettingsEventArgs.enumSettingAction.GetValue,
                            .Plugin = Me,
                            .SettingName = "General"}

        RaiseSettingAction(oSettingEventArgs)

        If oSettingEventArgs.SettingValue IsNot Nothing Then
            _Settings = clsPluginSettings.DeserializeFromXML(oSettingEventArgs.SettingValue)
        Else

            Throw New Exception("Could not get Settigns for this Plugin!")

        End If

    End Sub
End Class
