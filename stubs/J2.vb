' Stand-in for the host's library J2: only the members that RalviNia uses.
Imports System.Reflection
Imports System.Runtime.CompilerServices

Namespace J2

    Public Class myButton
        Inherits Button
    End Class

    Public Class myCheckBox
        Inherits CheckBox
    End Class

    Public Module Extensions
        ''' <summary>The message of the exception, followed by those of its inner ones when asked.</summary>
        <Extension>
        Public Function GetFullErrorMessage(ex As Exception, IncludeInnerExceptions As Boolean) As String
            If Not IncludeInnerExceptions OrElse ex.InnerException Is Nothing Then Return ex.Message
            Return ex.Message & Environment.NewLine & ex.InnerException.GetFullErrorMessage(True)
        End Function

        <Extension>
        Public Function LastWriteTime(oAssembly As Assembly) As Date
            Return IO.File.GetLastWriteTime(oAssembly.Location)
        End Function

        <Extension>
        Public Function AssemblyVersion(oAssembly As Assembly) As Version
            Return oAssembly.GetName.Version
        End Function
    End Module

End Namespace
