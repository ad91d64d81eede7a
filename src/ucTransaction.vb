' Shows the status of the stock item on a grid's current row by setting the control's background
' colour and a warning label, using a status list taken from another enabled plugin. Settings come
' through the SettingsAction event and are cached by GetSettings. ShowUserControl, SortOrder,
' Enabled and the oTransaction setter all depend on that cache, so the host must handle
' SettingsAction before using them. Assigning oGrid hooks CellEnter to DGVCellChanged, which
' passes the row's bound Item to RowChanged. Assigning oGrid or oTransaction resets the display by
' calling RowChanged(Nothing).
Imports System
Imports System.ComponentModel
Imports System.Reflection
Imports IBS_DAL
Imports NORVORA
Imports J2BasePI

Public Class ucTransaction
    Inherits NORVORA.myUserControl
    Implements J2BasePI.iJ2BasePI
    Implements IBSPI.iTransaction

    ''' <summary>
    ''' The grid whose CellEnter events drive the status display. It is rewired only through the
    ''' oGrid setter.
    ''' </summary>
    Private WithEvents _oGrid As NORVORA.myDataGridView = Nothing

    Public Property oGrid As NORVORA.myDataGridView Implements IBSPI.iTransaction.oGrid
        Get
            Return _oGrid
        End Get
        Set(value As NORVORA.myDataGridView)
            ' The handler is detached from the old grid first, so a replaced grid stops updating
            ' this control and a grid assigned twice is not hooked twice.
            If Me._oGrid IsNot Nothing Then
                RemoveHandler Me._oGrid.CellEnter, AddressOf DGVCellChanged
            End If
            Me._oGrid = value
            If Me._oGrid IsNot Nothing Then
                AddHandler Me._oGrid.CellEnter, AddressOf DGVCellChanged
            End If
            ' Passing Nothing shows "< No Status >" on a transparent background until a cell is
            ' entered.
            RowChanged(Nothing)
        End Set
    End Property

#Region "Constructor Funciton"


#End Region

    Private WithEvents _oTransaction As Transaction2 = Nothing
    Public Property oTransaction() As Transaction2 Implements IBSPI.iTransaction.oTransaction
        Get
            Return _oTransaction
        End Get
        Set(ByVal value As Transaction2)
            ' Settings are fetched first, so if SettingsAction is unhandled the exception is
            ' thrown before the current transaction or its handler is changed.
            GetSettings()
            If _oTransaction IsNot Nothing Then
                RemoveHandler _oTransaction.TransactionLinesChanged, AddressOf TranLinesChanged
            End If
            _oTransaction = value
            If _oTransaction IsNot Nothing Then
                AddHandler _oTransaction.TransactionLinesChanged, AddressOf TranLinesChanged
            End If
            RowChanged(Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Returns True only when the settings flag for that ledger and sub-ledger pair is on. For
    ''' example, Purchase with Order returns ShowInPurchaseOrderTransactions. Any other ledger or
    ''' sub-ledger returns False.
    ''' </summary>
    Public Function ShowUserControl(Ledger As enumLedger, SubLedger As enumSubLedger) As Boolean Implements IBSPI.iTransaction.ShowUserControl
        Dim bHide As Boolean = True
        GetSettings()
        Select Case Ledger
            Case enumLedger.Sales
                Select Case SubLedger
                    Case enumSubLedger.Actuals
                        bHide = Not _Settings.ShowInSalesTransactions
                    Case enumSubLedger.Delivery
                        bHide = Not _Settings.ShowInSalesDeliveryTransactions
                    Case enumSubLedger.Order
                        bHide = Not _Settings.ShowInSalesOrderTransactions
                    Case Else
                        bHide = True
                End Select
            Case enumLedger.Purchase
                Select Case SubLedger
                    Case enumSubLedger.Actuals
                        bHide = Not _Settings.ShowInPurchaseTransactions
                    Case enumSubLedger.Delivery
                        bHide = Not _Settings.ShowInPurchaseDeliveryTransactions
                    Case enumSubLedger.Order
                        bHide = Not _Settings.ShowInPurchaseOrderTransactions
                    Case Else
                        bHide = True
                End Select
            Case Else
                bHide = True
        End Select
        Return Not bHide
    End Function

#Region "PluginSettings"
#Region "Fields, Delegates, Events"
    Public Event PropertyGridSettings As CancelEventHandler
    Public Event SettingsAction As PluginSettingsEventHandler
#End Region

    Public Property enuSettingsType As J2BasePI.App_Library.enumPluginSettingsType = Nothing Implements J2BasePI.iJ2BaseSettingsPI.enuSettingsType
    Public Property GetSuffixName As String = "" Implements J2BasePI.iJ2BaseSettingsPI.GetSuffixName

    Private _ContextMenuStrip As ContextMenuStrip = Nothing

    ''' <summary>
    ''' Handlers return their answer in e.SettingValue, so callers read it after this returns. With
    ''' no subscriber this throws, which makes every settings-dependent member fail until the host
    ''' subscribes.
    ''' </summary>
    Friend Sub RaiseSettingAction(ByRef e As PluginSettingsEventArgs)
        If SettingsActionEvent IsNot Nothing Then
            RaiseEvent SettingsAction(Me, e)
        Else
            Throw New Exception("Event 'SettingsAction' is not handled!")
        End If
    End Sub
    Friend _Settings As clsPluginSettings = Nothing

    ''' <summary>
    ''' Reads the "General" settings XML, offers the deserialized object to PropertyGridSettings
    ''' handlers, and writes it back as an UPDATE only if a handler accepts. If no value comes back,
    ''' nothing happens.
    ''' </summary>
    Public Sub EditSettings() Implements J2BasePI.iJ2BaseSettingsPI.EditSettings
        Dim oPluginSettings As clsPluginSettings = Nothing
        Dim e As New J2BasePI.PluginSettingsEventArgs

        e.SettingAction = PluginSettingsEventArgs.enumSettingAction.GET
        e.Plugin = Me
        e.SettingName = "General"

        RaiseSettingAction(e)
        If e.SettingValue IsNot Nothing Then
            oPluginSettings = clsPluginSettings.DeserializeFromXML(e.SettingValue)

            Dim eProperty As New System.ComponentModel.CancelEventArgs
            ' Cancel starts as True, so without a handler that clears it the edit is discarded.
            eProperty.Cancel = True
            RaiseEvent PropertyGridSettings(oPluginSettings, eProperty)

            If eProperty.Cancel = False Then
                e.SettingValue = oPluginSettings.SerializeToXML
                ' The same event args are reused, so the UPDATE carries the same plugin and
                ' setting name as the GET.
                e.SettingAction = PluginSettingsEventArgs.enumSettingAction.UPDATE
                RaiseSettingAction(e)

            End If
        End If
    End Sub

#End Region

    Private ReadOnly Property IIBSPI_Name As String Implements IBSPI.IIBSPI.Name
        Get
            Return Me.Name
        End Get
    End Property

    Private Sub PluginInitialized() Implements J2BasePI.iJ2BasePI.PluginInitialized
    End Sub

    Public ReadOnly Property SortOrder As Byte Implements J2BasePI.iJ2BasePI.SortOrder
        Get
            GetSettings()

            Return _Settings.SortOrder
        End Get
    End Property
    Public ReadOnly Property Enabled As Boolean Implements J2BasePI.iJ2BasePI.Enabled
        Get
            GetSettings()

            Return _Settings.Enabled

        End Get
    End Property
    Public ReadOnly Property AboutAuthor As String Implements J2BasePI.iJ2BasePI.AboutAuthor
        Get
            Return "NORVORA Limited Development Team"
        End Get
    End Property
    Public ReadOnly Property AboutCopyright As String Implements J2BasePI.iJ2BasePI.AboutCopyright
        Get
            Return "© NORVORA Limited"
        End Get
    End Property
    Public ReadOnly Property AboutDescription As String Implements J2BasePI.iJ2BasePI.AboutDescription
        Get
            Return "GUI for Jaldetor & Zallaro Transaction"
        End Get
    End Property
    Public ReadOnly Property AboutFullName As String Implements J2BasePI.iJ2BasePI.AboutFullName
        Get
            Return "Jaldetor & Zallaro Transaction"
        End Get
    End Property
    Public ReadOnly Property AboutDate As Date Implements J2BasePI.iJ2BasePI.AboutDate
        Get
            ' Reported as the assembly file's last write time, so it changes whenever the DLL is
            ' rebuilt or copied.
            Return IO.File.GetLastWriteTime(Assembly.GetExecutingAssembly().Location)
        End Get
    End Property
    Public ReadOnly Property AboutVersion As Version Implements J2BasePI.iJ2BasePI.AboutVersion
        Get
            Return Assembly.GetExecutingAssembly().GetName().Version
        End Get
    End Property
    Public ReadOnly Property DLLFile As String Implements J2BasePI.iJ2BasePI.DLLFile
        Get
            Return New System.IO.FileInfo(System.Reflection.Assembly.GetExecutingAssembly().Location).FullName
        End Get
    End Property
    Public ReadOnly Property ContextMenuStrip As System.Windows.Forms.ContextMenuStrip Implements J2BasePI.iJ2BasePI.ContextMenuStrip
        Get
            Return _ContextMenuStrip
        End Get
    End Property
    Public ReadOnly Property ToolTipText As String Implements J2BasePI.iJ2BasePI.ToolTipText
        Get
            Return AboutDescription
        End Get
    End Property
    Public ReadOnly Property UID As Guid Implements J2BasePI.iJ2BasePI.UID
        Get
            ' A fixed identifier for this plugin. RowChanged finds the extra-data plugin by a
            ' fixed UID in the same way.
            Return Guid.Parse("2777b143-7862-4d37-8b7e-a3a23c13b105")
        End Get
    End Property
    Public ReadOnly Property Logo As System.Drawing.Image Implements J2BasePI.iJ2BasePI.Logo
        Get
            Return My.Resources.Transaction_CC
        End Get
    End Property

#Region "Status"
    Private _StatusList As List(Of CC_Item_Extra_Data_PI.clsStatus) = Nothing

    ''' <summary>
    ''' Raises SettingsAction only while nothing is cached. If no value is returned it throws and
    ''' leaves _Settings as Nothing, so the next call asks again.
    ''' </summary>
    Private Sub GetSettings()
        If _Settings Is Nothing Then
            Dim e As New J2BasePI.PluginSettingsEventArgs

            e.SettingAction = PluginSettingsEventArgs.enumSettingAction.GET
            e.Plugin = Me
            e.SettingName = "General"
            RaiseSettingAction(e)
            If e.SettingValue IsNot Nothing Then
                _Settings = clsPluginSettings.DeserializeFromXML(e.SettingValue)
            Else
                Throw New Exception("Could not get Settigns for this Plugin!")
            End If
        End If
    End Sub

    Private Sub TranLinesChanged(sender As Object, e As ListChangedEventArgs)
    End Sub

    Private Sub DGVCellChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        Try
            Dim oItem As IBS_DAL.Item = Nothing

            ' A missing CurrentRow or a bound item that is not an Item throws here. The empty
            ' catch swallows it and leaves the previous status on screen.
            Dim oRow As Object = DirectCast(sender, NORVORA.myDataGridView).CurrentRow.DataBoundItem
            If oRow IsNot Nothing Then
                oItem = DirectCast(oRow, Item)
            End If
            RowChanged(oItem)
        Catch ex As Exception

        End Try

    End Sub

    Private Sub RowChanged(oItem As Item)
        Try
            ' The status list is loaded from the enabled iItemExtraData plugin with this UID. If
            ' no such plugin is found, the list stays Nothing and the lookup is tried again on the
            ' next row change. If two plugins match, SingleOrDefault throws and the catch ignores
            ' it.
            If _StatusList Is Nothing Then
                Dim pluginExtraData As J2BasePI.iJ2BasePI = NORVORA.Project_Public.oApp.PluginServices.Plugins.FilterEnabledPluginsSorted(Of IBSPI.iItemExtraData).Select(Function(o) CType(o, J2BasePI.iJ2BasePI)).Where(Function(o) o.UID.Equals(Guid.Parse("4b1bccfb-b40c-49d4-b42f-87dbf4fcf70e"))).SingleOrDefault()
                If pluginExtraData IsNot Nothing Then
                    Dim uc As CC_Item_Extra_Data_PI.ucPI = CType(pluginExtraData, CC_Item_Extra_Data_PI.ucPI)
                    uc.GetSettings()
                    _StatusList = uc.Settings.StatusList
                End If
            End If

            Dim oStatus As CC_Item_Extra_Data_PI.clsStatus = Nothing
            ' Only stock items (ItmType "S") are looked up. Any other item, or Nothing, shows no
            ' status.
            If oItem IsNot Nothing AndAlso oItem.ItemObject IsNot Nothing AndAlso oItem.ItemObject.ItmType = "S" Then
                ' If an item has more than one extra-data record, SingleOrDefault throws and the
                ' display is left unchanged.
                Dim oExtraData As vExtraDataItemExtraData = CType(oItem.ItemObject, Stock).vExtraDataItemExtraDatas.SingleOrDefault()
                If oExtraData IsNot Nothing Then
                    Dim oXML As XElement = New XElement(XName.Get("ItemExtraData", ""), "")
                    Try
                        ' EDData that fails to parse is replaced by an empty ItemExtraData
                        ' element, which leads to no status.
                        oXML = XElement.Parse(oExtraData.EDData)
                    Catch ex As Exception
                        oXML = New XElement(XName.Get("ItemExtraData", ""), "")
                    End Try
                    Dim StatusUID As Guid
                    ' Takes the value of the first child of the single Statuses element. For
                    ' example, <ItemExtraData><Statuses><S>guid</S></Statuses></ItemExtraData>
                    ' yields that guid. A missing Statuses element or an empty one yields a
                    ' placeholder with an empty value, so TryParse fails. Two Statuses elements
                    ' make Single throw.
                    If Guid.TryParse(oXML.Elements(XName.Get("Statuses", "")).DefaultIfEmpty(New XElement(XName.Get("sub", ""), "")).Single.Elements().DefaultIfEmpty(New XElement(XName.Get("sub", ""), "")).First.Value.Trim, StatusUID) Then
                        ' A UID that is not in the list gives Nothing. If the list was never
                        ' loaded, Where throws on Nothing and the outer catch leaves the display
                        ' unchanged.
                        oStatus = _StatusList.Where(Function(f) f.UID.Equals(StatusUID)).SingleOrDefault
                    End If
                End If
            End If
            ' Either the matched status's colour and text are shown, or a transparent background
            ' with "< No Status >".
            If oStatus Is Nothing Then
                'no status found
                Me.BackColor = Color.Transparent
                Me.lblWarning.Text = "< No Status >"
            Else
                Me.BackColor = oStatus.Colour
                Me.lblWarning.Text = oStatus.Status
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region

End Class
