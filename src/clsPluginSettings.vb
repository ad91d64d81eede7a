Imports System.Xml.Serialization

''' <summary>
''' The plug-in's settings, which the host keeps as XML under the setting name "General".
''' </summary>
Public Class clsPluginSettings
    Public Property Enabled As Boolean
    ''' <summary>
    ''' A Byte, so the order runs from 0 to 255.
    ''' </summary>
    Public Property SortOrder As Byte
    Public Property ShowInSalesTransactions As Boolean
    Public Property ShowInSalesDeliveryTransactions As Boolean
    Public Property ShowInSalesOrderTransactions As Boolean
    Public Property ShowInPurchaseTransactions As Boolean
    Public Property ShowInPurchaseDeliveryTransactions As Boolean
    Public Property ShowInPurchaseOrderTransactions As Boolean

    ''' <summary>
    ''' Throws when sXML is Nothing or is not XML for this class. Elements that are left out keep
    ''' their default values.
    ''' </summary>
    Public Shared Function DeserializeFromXML(sXML As String) As clsPluginSettings
        Using oReader As New IO.StringReader(sXML)
            Return CType(New XmlSerializer(GetType(clsPluginSettings)).Deserialize(oReader), clsPluginSettings)
        End Using
    End Function

    ''' <summary>
    ''' A new serializer is made on each call. Because of the StringWriter, the text declares
    ''' UTF-16, and DeserializeFromXML reads it back.
    ''' </summary>
    Public Function SerializeToXML() As String
        Dim oSerializer As New XmlSerializer(GetType(clsPluginSettings))
        Using oWriter As New IO.StringWriter
            oSerializer.Serialize(oWriter, Me)
            Return oWriter.ToString
        End Using
    End Function
End Class
