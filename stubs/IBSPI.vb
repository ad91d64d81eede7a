' Stand-in for IBSPI, the host's interfaces for its screens' plug-ins, which can't be had here.
Namespace IBSPI
    Public Interface IIBSPI
        ReadOnly Property Name As String
    End Interface

    ''' <summary>A plug-in shown on a transaction screen, above its grid.</summary>
    Public Interface iTransaction
        Inherits IIBSPI
        Property oGrid As NORVORA.myDataGridView
        Property oTransaction As IBS_DAL.Transaction2
        Function ShowUserControl(Ledger As IBS_DAL.enumLedger, SubLedger As IBS_DAL.enumSubLedger) As Boolean
    End Interface

    ''' <summary>A plug-in that keeps extra data for items.</summary>
    Public Interface iItemExtraData
        Inherits IIBSPI
    End Interface
End Namespace
