' The example host: it plays the part of the host program, which can't be had here. It keeps the
' plug-in's settings in memory, registers the item extra data plug-in stand-in, and shows a sales
' actuals transaction screen with the plug-in's banner above its grid.
Imports System.ComponentModel
Imports CC_Item_Extra_Data_PI
Imports CC_Transaction_PI
Imports IBS_DAL

Module Program
    ''' <summary>
    ''' The host's store for the banner plug-in's settings. Enabled and ShowInSalesTransactions
    ''' start on because the banner is added only when Enabled is true and ShowUserControl(Sales,
    ''' Actuals) is true, and the tests tie that pair to ShowInSalesTransactions.
    ''' </summary>
    Private SettingsXML As String = New clsPluginSettings With {.Enabled = True, .ShowInSalesTransactions = True}.SerializeToXML

    Sub Main()
        Dim oHold As New clsStatus With {.UID = Guid.NewGuid, .Status = "On hold", .Colour = Color.Tomato}
        Dim oReady As New clsStatus With {.UID = Guid.NewGuid, .Status = "Ready to ship", .Colour = Color.LightGreen}
        Dim oExtraData As New ucPI
        ' GetSettings creates Settings only when it is Nothing, so it must run before the status
        ' list is filled.
        oExtraData.GetSettings()
        oExtraData.Settings.StatusList.AddRange({oHold, oReady})
        ' The stub's FilterEnabledPluginsSorted finds plug-ins in this shared list by type and
        ' Enabled, and ucPI has Enabled true by default.
        NORVORA.Project_Public.oApp.PluginServices.Plugins.Add(oExtraData)

        ' Name i labels row i in the Load handler, so sNames must follow oItems in order and be no
        ' longer than it. The last item is not a stock item but carries the hold status, and the
        ' tests expect such rows to show no status.
        Dim sNames = {"Stock item on hold", "Stock item ready to ship", "Stock item with no status", "Non-stock item"}
        Dim oItems As New List(Of Item) From {NewItem("S", oHold), NewItem("S", oReady), NewItem("S", Nothing), NewItem("N", oHold)}

        Dim oForm As New Form With {.Text = "Sales actuals", .Size = New Size(700, 300)}
        Dim oGrid As New NORVORA.myDataGridView With {.Dock = DockStyle.Fill, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill, .DataSource = oItems}
        Dim oPlugin As New ucTransaction With {.Dock = DockStyle.Top}
        ' Both handlers must be attached before Enabled is read further down, because the tests
        ' show that reading Enabled throws when SettingsAction has no handler.
        AddHandler oPlugin.SettingsAction, AddressOf OnSettingsAction
        AddHandler oPlugin.PropertyGridSettings, AddressOf OnPropertyGridSettings

        Dim oButtons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .AutoSize = True}
        Dim oSettingsButton As New Button With {.Text = "Settings"}
        Dim oAboutButton As New Button With {.Text = "About"}
        AddHandler oSettingsButton.Click, Sub() oPlugin.EditSettings()
        AddHandler oAboutButton.Click, Sub() ShowAbout(oPlugin)
        oButtons.Controls.AddRange({oSettingsButton, oAboutButton})
        ' Windows Forms docks the last-added control first. The buttons therefore take the bottom,
        ' the banner the top, and the grid, added first, fills what is left.
        oForm.Controls.Add(oGrid)
        If oPlugin.Enabled AndAlso oPlugin.ShowUserControl(enumLedger.Sales, enumSubLedger.Actuals) Then oForm.Controls.Add(oPlugin)
        oForm.Controls.Add(oButtons)
        ' The bound rows exist only once the shown form binds the grid, so the name column is
        ' filled on Load.
        AddHandler oForm.Load, Sub()
                                   oGrid.Columns.Add("Item", "Item")
                                   For i = 0 To sNames.Length - 1
                                       oGrid.Rows(i).Cells("Item").Value = sNames(i)
                                   Next
                               End Sub

        oPlugin.oTransaction = New Transaction2
        ' As the tests check, this grid's current row sets the banner's status text and colour.
        oPlugin.oGrid = oGrid
        Application.Run(oForm)
    End Sub

    ''' <summary>
    ''' The status is written in the same ItemExtraData XML that the tests build. With no status,
    ''' the stock gets no extra data entry.
    ''' </summary>
    Private Function NewItem(ItmType As String, oStatus As clsStatus) As Item
        Dim oStock As New Stock With {.ItmType = ItmType}
        If oStatus IsNot Nothing Then
            oStock.vExtraDataItemExtraDatas.Add(New vExtraDataItemExtraData With {.EDData = "<ItemExtraData><Statuses><Status>" & oStatus.UID.ToString & "</Status></Statuses></ItemExtraData>"})
        End If
        Return New Item With {.ItemObject = oStock}
    End Function

    ''' <summary>
    ''' Any action other than GET is an UPDATE, whose value replaces the stored XML for the rest of
    ''' the run. The setting name is not checked.
    ''' </summary>
    Private Sub OnSettingsAction(sender As Object, e As J2BasePI.PluginSettingsEventArgs)
        If e.SettingAction = J2BasePI.PluginSettingsEventArgs.enumSettingAction.GET Then
            e.SettingValue = SettingsXML
        Else
            SettingsXML = e.SettingValue
        End If
    End Sub

    ''' <summary>
    ''' The sender is the settings object being edited, and the property grid changes it in place.
    ''' Only OK clears Cancel, and the tests show that clearing Cancel is what makes the plug-in
    ''' save.
    ''' </summary>
    Private Sub OnPropertyGridSettings(sender As Object, e As CancelEventArgs)
        Using oDialog As New Form With {.Text = "Settings", .Size = New Size(400, 350)}
            Dim oOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
            Dim oCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}
            Dim oButtons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .AutoSize = True}
            oButtons.Controls.AddRange({oOK, oCancel})
            oDialog.Controls.Add(New PropertyGrid With {.Dock = DockStyle.Fill, .SelectedObject = sender})
            oDialog.Controls.Add(oButtons)
            oDialog.AcceptButton = oOK
            oDialog.CancelButton = oCancel
            If oDialog.ShowDialog() = DialogResult.OK Then e.Cancel = False
        End Using
    End Sub

    Private Sub ShowAbout(oPlugin As ucTransaction)
        Using oAbout As New Form With {.Text = "About " & oPlugin.AboutFullName, .AutoSize = True}
            ' UseMnemonic is off so that an ampersand in the About text shows as written.
            oAbout.Controls.Add(New Label With {.Dock = DockStyle.Fill, .AutoSize = True, .UseMnemonic = False, .Text = String.Join(vbCrLf,
                {oPlugin.AboutFullName, oPlugin.AboutDescription, oPlugin.AboutAuthor, oPlugin.AboutCopyright,
                 "Version " & oPlugin.AboutVersion.ToString, "Date " & oPlugin.AboutDate.ToString, oPlugin.DLLFile, oPlugin.UID.ToString})})
            oAbout.Controls.Add(New PictureBox With {.Dock = DockStyle.Left, .Image = oPlugin.Logo, .SizeMode = PictureBoxSizeMode.AutoSize})
            oAbout.ShowDialog()
        End Using
    End Sub
End Module
