' Stand-in for IBS_DAL, the host's data access library, which can't be had here: plain classes
' with no database, holding only what the plug-in reads.
Imports System.ComponentModel

Namespace IBS_DAL
    Public Enum enumLedger
        Sales
        Purchase
        Nominal
    End Enum

    Public Enum enumSubLedger
        Actuals
        Delivery
        Order
        Quote
    End Enum

    Public Class Item
        Public Property ItemObject As Stock
    End Class

    Public Class Stock
        ''' <summary>"S" for a stock item.</summary>
        Public Property ItmType As String
        Public Property vExtraDataItemExtraDatas As New List(Of vExtraDataItemExtraData)
    End Class

    Public Class vExtraDataItemExtraData
        ''' <summary>The item's extra data, as XML.</summary>
        Public Property EDData As String
    End Class

    Public Class Transaction2
        Public Event TransactionLinesChanged As ListChangedEventHandler
    End Class
End Namespace
