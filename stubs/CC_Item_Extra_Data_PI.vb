' Stand-in for CC_Item_Extra_Data_PI, the host's item extra data plug-in, which can't be had
' here: it keeps the list of statuses that items can have; whoever creates it fills the list.
Namespace CC_Item_Extra_Data_PI
    Public Class clsStatus
        Public Property UID As Guid
        Public Property Status As String
        Public Property Colour As Color
    End Class

    Public Class clsSettings
        Public Property StatusList As New List(Of clsStatus)
    End Class

    Public Class ucPI
        Implements J2BasePI.iJ2BasePI, IBSPI.iItemExtraData

        Public Property Settings As clsSettings

        Public Sub GetSettings()
            If Settings Is Nothing Then Settings = New clsSettings
        End Sub

        Public Property Enabled As Boolean = True Implements J2BasePI.iJ2BasePI.Enabled
        Public Property SortOrder As Byte Implements J2BasePI.iJ2BasePI.SortOrder
        Public Property UID As Guid = Guid.Parse("4b1bccfb-b40c-49d4-b42f-87dbf4fcf70e") Implements J2BasePI.iJ2BasePI.UID
        Public Property Name As String = "ucPI" Implements IBSPI.IIBSPI.Name
        Public Property enuSettingsType As J2BasePI.App_Library.enumPluginSettingsType Implements J2BasePI.iJ2BaseSettingsPI.enuSettingsType
        Public Property GetSuffixName As String Implements J2BasePI.iJ2BaseSettingsPI.GetSuffixName
        Public Property AboutAuthor As String Implements J2BasePI.iJ2BasePI.AboutAuthor
        Public Property AboutCopyright As String Implements J2BasePI.iJ2BasePI.AboutCopyright
        Public Property AboutDescription As String Implements J2BasePI.iJ2BasePI.AboutDescription
        Public Property AboutFullName As String Implements J2BasePI.iJ2BasePI.AboutFullName
        Public Property AboutDate As Date Implements J2BasePI.iJ2BasePI.AboutDate
        Public Property AboutVersion As Version Implements J2BasePI.iJ2BasePI.AboutVersion
        Public Property DLLFile As String Implements J2BasePI.iJ2BasePI.DLLFile
        Public Property ContextMenuStrip As ContextMenuStrip Implements J2BasePI.iJ2BasePI.ContextMenuStrip
        Public Property ToolTipText As String Implements J2BasePI.iJ2BasePI.ToolTipText
        Public Property Logo As Image Implements J2BasePI.iJ2BasePI.Logo

        Public Sub EditSettings() Implements J2BasePI.iJ2BaseSettingsPI.EditSettings
        End Sub

        Public Sub PluginInitialized() Implements J2BasePI.iJ2BasePI.PluginInitialized
        End Sub
    End Class
End Namespace
