' Stand-in for the host's library J2BasePI.App_Library: only the members that RalviNia uses.
Imports System.Xml.Serialization

Namespace J2BasePI.App_Library

    Public Enum enumPluginSettingsType
        General
    End Enum

    Public Class clsPluginSettings
        Private Shared ReadOnly Serializer As New XmlSerializer(GetType(clsPluginSettings))

        Public Property SortOrder As Byte
        Public Property Enabled As Boolean

        Public Shared Function DeserializeFromXML(XML As String) As clsPluginSettings
            Using oReader As New IO.StringReader(XML)
                Return CType(Serializer.Deserialize(oReader), clsPluginSettings)
            End Using
        End Function

        Public Function SerializeToXML() As String
            Using oWriter As New IO.StringWriter
                Serializer.Serialize(oWriter, Me)
                Return oWriter.ToString
            End Using
        End Function
    End Class

    Public Module Project_Public
        ''' <summary>The host application; Nothing until a host has loaded the plug-ins.</summary>
        Public oApp As Object = Nothing
    End Module

End Namespace
