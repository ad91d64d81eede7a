Imports CC_Item_Extra_Data_PI
Imports J2BasePI

''' <summary>
''' Joins ucTransaction as the host does: answers its SettingsAction from the settings it keeps,
''' and registers the item extra data plug-in with two statuses.
''' </summary>
Public Class ucTransactionTests
    ''' <summary>
    ''' Shared so that the shared constructor can add them as statuses and every test can write them
    ''' into item XML.
    ''' </summary>
    Private Shared ReadOnly HoldUID As Guid = Guid.NewGuid
    Private Shared ReadOnly ReadyUID As Guid = Guid.NewGuid
    Private SettingsXML As String
    ''' <summary>
    ''' xUnit makes a new instance for each test, so this list starts empty in each one. It collects
    ''' every UPDATE the plug-in sends.
    ''' </summary>
    Private ReadOnly Updates As New List(Of String)

    ''' <summary>
    ''' Runs once, before the first test instance, so the extra data plug-in and its two statuses
    ''' are in the process-wide plug-in list from the start.
    ''' </summary>
    Shared Sub New()
        Dim oExtraData As New ucPI
        oExtraData.GetSettings()
        oExtraData.Settings.StatusList.Add(New clsStatus With {.UID = HoldUID, .Status = "On hold", .Colour = Color.Red})
        oExtraData.Settings.StatusList.Add(New clsStatus With {.UID = ReadyUID, .Status = "Ready", .Colour = Color.Green})
        NORVORA.Project_Public.oApp.PluginServices.Plugins.Add(oExtraData)
    End Sub

    Private Function NewPlugin(oSettings As clsPluginSettings) As ucTransaction
        ' Passing Nothing leaves SettingsXML as Nothing, and a GET then hands that back. The
        ' Enabled test uses this to make reading settings fail.
        SettingsXML = oSettings?.SerializeToXML
        Dim uc As New ucTransaction
        AddHandler uc.SettingsAction, AddressOf OnSettingsAction
        Return uc
    End Function

    ''' <summary>
    ''' An UPDATE is only recorded, so later GETs still return the settings the test began with.
    ''' </summary>
    Private Sub OnSettingsAction(sender As Object, e As PluginSettingsEventArgs)
        If e.SettingAction = PluginSettingsEventArgs.enumSettingAction.GET Then
            e.SettingValue = SettingsXML
        Else
            Updates.Add(e.SettingValue)
        End If
    End Sub

    Private Shared Function StockItem(ItmType As String, ParamArray EDData() As String) As Item
        Dim oStock As New Stock With {.ItmType = ItmType}
        oStock.vExtraDataItemExtraDatas.AddRange(EDData.Select(Function(s) New vExtraDataItemExtraData With {.EDData = s}))
        Return New Item With {.ItemObject = oStock}
    End Function

    Private Shared Function StatusXML(UID As Guid) As String
        Return "<ItemExtraData><Statuses><Status>" & UID.ToString & "</Status></Statuses></ItemExtraData>"
    End Function

    <Fact>
    Public Sub EnteringARow_ShowsTheStatusOfItsStockItem()
        Dim uc = NewPlugin(New clsPluginSettings With {.Enabled = True})
        ' Rows 0 and 1 carry the two known statuses. Each later row should show no status: an
        ' unknown UID, no extra data, an empty ItemExtraData, text that is not XML, and a
        ' non-stock item with the hold status.
        Dim oGrid As New NORVORA.myDataGridView With {.DataSource = New List(Of Item) From {
            StockItem("S", StatusXML(HoldUID)), StockItem("S", StatusXML(ReadyUID)),
            StockItem("S", StatusXML(Guid.NewGuid)), StockItem("S"), StockItem("S", "<ItemExtraData/>"),
            StockItem("S", "not XML"), StockItem("N", StatusXML(HoldUID))}}
        Using oForm As New Form
            oForm.Controls.Add(oGrid)
            oForm.Controls.Add(uc)
            ' Showing the form binds the grid, and binding creates the rows used below.
            oForm.Show()
            uc.oTransaction = New Transaction2
            Assert.Equal("< No Status >", uc.Controls(0).Text)
            uc.oGrid = oGrid

            ' Setting CurrentCell moves the current row, which stands in for a user entering it.
            oGrid.CurrentCell = oGrid.Rows(1).Cells(0)
            Assert.Equal({"Ready", Color.Green.Name}, {uc.Controls(0).Text, uc.BackColor.Name})
            ' Each row is entered straight after row 0, so the banner is first set to On hold and
            ' red and must then be reset rather than keep those values.
            For iRow = 2 To oGrid.Rows.Count - 1
                oGrid.CurrentCell = oGrid.Rows(0).Cells(0)
                Assert.Equal({"On hold", Color.Red.Name}, {uc.Controls(0).Text, uc.BackColor.Name})
                oGrid.CurrentCell = oGrid.Rows(iRow).Cells(0)
                Assert.Equal({"< No Status >", Color.Transparent.Name}, {uc.Controls(0).Text, uc.BackColor.Name})
            Next

            ' A grid that is swapped out no longer drives the banner.
            uc.oGrid = New NORVORA.myDataGridView
            ' The last row entered showed no status, so if the old grid were still wired, entering
            ' row 0 would turn the banner to On hold.
            oGrid.CurrentCell = oGrid.Rows(0).Cells(0)
            Assert.Equal("< No Status >", uc.Controls(0).Text)
        End Using
    End Sub

    <Fact>
    Public Sub ShowUserControl_ShowsOnlyThePairThatIsSwitchedOn()
        Dim Pairs = {(enumLedger.Sales, enumSubLedger.Actuals, "ShowInSalesTransactions"),
                     (enumLedger.Sales, enumSubLedger.Delivery, "ShowInSalesDeliveryTransactions"),
                     (enumLedger.Sales, enumSubLedger.Order, "ShowInSalesOrderTransactions"),
                     (enumLedger.Purchase, enumSubLedger.Actuals, "ShowInPurchaseTransactions"),
                     (enumLedger.Purchase, enumSubLedger.Delivery, "ShowInPurchaseDeliveryTransactions"),
                     (enumLedger.Purchase, enumSubLedger.Order, "ShowInPurchaseOrderTransactions")}
        For Each SwitchedOn In Pairs
            Dim oSettings As New clsPluginSettings
            ' CallByName sets the property by name through late binding, so a misspelt name in
            ' Pairs fails only at run time.
            CallByName(oSettings, SwitchedOn.Item3, CallType.Let, True)
            Dim uc = NewPlugin(oSettings)
            For Each Pair In Pairs
                ' Tuple equality compares all three items, so for each settings object exactly one
                ' pair is expected to show.
                Assert.Equal(Pair.Equals(SwitchedOn), uc.ShowUserControl(Pair.Item1, Pair.Item2))
            Next
            ' Quote and Nominal have no flag, so neither one shows whichever flag is switched on.
            Assert.False(uc.ShowUserControl(SwitchedOn.Item1, enumSubLedger.Quote))
            Assert.False(uc.ShowUserControl(enumLedger.Nominal, SwitchedOn.Item2))
        Next
    End Sub

    <Fact>
    Public Sub EnabledAndSortOrder_ComeFromTheHostsSettings()
        Dim uc = NewPlugin(New clsPluginSettings With {.Enabled = True, .SortOrder = 7})
        Assert.True(uc.Enabled)
        Assert.Equal(7, uc.SortOrder)

        ' Assert.Throws checks the exact type, so both errors must be plain Exception. Their
        ' messages, spelling included, must match exactly.
        Assert.Equal("Event 'SettingsAction' is not handled!", Assert.Throws(Of Exception)(Function() New ucTransaction().Enabled).Message)
        Assert.Equal("Could not get Settigns for this Plugin!", Assert.Throws(Of Exception)(Function() NewPlugin(Nothing).SortOrder).Message)
    End Sub

    <Fact>
    Public Sub EditSettings_SavesTheEditUnlessCancelled()
        Dim uc = NewPlugin(New clsPluginSettings With {.SortOrder = 3})
        uc.EditSettings()
        Assert.Empty(Updates)

        AddHandler uc.PropertyGridSettings, Sub(sender, e)
                                                CType(sender, clsPluginSettings).ShowInPurchaseOrderTransactions = True
                                                e.Cancel = False
                                            End Sub
        uc.EditSettings()
        ' Single also checks that exactly one update was sent. The kept SortOrder of 3 shows that
        ' the edit started from the stored settings.
        Dim oSaved = clsPluginSettings.DeserializeFromXML(Updates.Single)
        Assert.True(oSaved.ShowInPurchaseOrderTransactions)
        Assert.Equal(3, oSaved.SortOrder)
    End Sub

    <Fact>
    Public Sub About_DescribesTheBuiltAssembly()
        Dim uc As New ucTransaction
        Dim sFile = GetType(ucTransaction).Assembly.Location
        Assert.NotNull(uc.Logo)
        Assert.Equal(GetType(ucTransaction).Assembly.GetName.Version, uc.AboutVersion)
        ' The About date must equal the file's last write time, and DLLFile must equal its full
        ' path.
        Assert.Equal(IO.File.GetLastWriteTime(sFile), uc.AboutDate)
        Assert.Equal(IO.Path.GetFullPath(sFile), uc.DLLFile)
    End Sub
End Class
