' Stand-in for NORVORA, the host program's library, which can't be had here: its themed
' controls as the plain Windows Forms ones, the host's list of loaded plug-ins, and the
' Assembly extensions that the plug-in calls.
Imports System.Reflection
Imports System.Runtime.CompilerServices

Namespace NORVORA
    Public Class myUserControl
        Inherits UserControl
    End Class

    Public Class myDataGridView
        Inherits DataGridView
    End Class

    Public Class myLabel
        Inherits Label
    End Class

    ''' <summary>The plug-ins that the host has loaded.</summary>
    Public Class clsPlugins
        Inherits List(Of J2BasePI.iJ2BasePI)

        ''' <summary>The enabled plug-ins of type T, ordered by their SortOrder.</summary>
        Public Function FilterEnabledPluginsSorted(Of T)() As IEnumerable(Of T)
            Return Me.Where(Function(o) TypeOf o Is T AndAlso o.Enabled).OrderBy(Function(o) o.SortOrder).Cast(Of T)()
        End Function
    End Class

    Public Class clsPluginServices
        Public ReadOnly Property Plugins As New clsPlugins
    End Class

    Public Class clsApp
        Public ReadOnly Property PluginServices As New clsPluginServices
    End Class

    Public Module Project_Public
        Public oApp As New clsApp
    End Module

    Public Module AssemblyExtensions
        <Extension()>
        Public Function LastWriteTime(oAssembly As Assembly) As Date
            Return IO.File.GetLastWriteTime(oAssembly.Location)
        End Function

        <Extension()>
        Public Function AssemblyVersion(oAssembly As Assembly) As Version
            Return oAssembly.GetName().Version
        End Function
    End Module
End Namespace
