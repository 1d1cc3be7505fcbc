' Stand-in for the host's library J2BasePI: only the members that RalviNia uses.
Namespace J2BasePI

    Public Interface iJ2BaseAboutPI
        ReadOnly Property AboutAuthor As String
        ReadOnly Property AboutCopyright As String
        ReadOnly Property AboutDescription As String
        ReadOnly Property AboutFullName As String
        ReadOnly Property AboutDate As Date
        ReadOnly Property AboutVersion As Version
        ReadOnly Property DLLFile As String
    End Interface

    Public Interface iJ2BasePI
        Inherits iJ2BaseAboutPI
        Sub PluginInitialized()
        ReadOnly Property Name As String
    End Interface

    Public Interface iJ2BaseGUIPI
        ReadOnly Property ContextMenuStrip As ContextMenuStrip
        ReadOnly Property ToolTipText As String
        ReadOnly Property UID As Guid
        ReadOnly Property Logo As Image
    End Interface

    Public Interface iUserControl
        Inherits iJ2BaseGUIPI
    End Interface

    Public Interface iJ2BaseSettingsPI
        ReadOnly Property SortOrder As Byte
        ReadOnly Property Enabled As Boolean
        Event PropertyGridSettings(sender As Object, e As System.ComponentModel.CancelEventArgs)
        Event SettingsAction(sender As iJ2BasePI, ByRef e As PluginSettingsEventArgs)
        Property enuSettingsType As App_Library.enumPluginSettingsType
        Property GetSuffixName As String
        Sub RaiseSettingAction(ByRef e As PluginSettingsEventArgs)
        Sub EditSettings()
    End Interface

    Public Class PluginSettingsEventArgs
        Inherits EventArgs

        Public Enum enumSettingAction
            GetValue
            SetValue
        End Enum

        Public Property SettingAction As enumSettingAction
        Public Property Plugin As iJ2BasePI
        Public Property SettingName As String
        ''' <summary>The setting's XML.</summary>
        Public Property SettingValue As String
    End Class

End Namespace
