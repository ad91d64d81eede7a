' Stand-in for NORVORA, the host program's library, which can't be had here: its themed
' controls as the plain Windows Forms ones and the host's list of loaded plug-ins.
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
End Namespace
