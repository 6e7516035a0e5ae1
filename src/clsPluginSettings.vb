''' <summary>The plug-in's settings, as the till keeps them in XML.</summary>
Public Class clsPluginSettings
    Public Enum enumVoucherNumberType
        SequentialInteger
        Encrypted
    End Enum

    ''' <summary>
    ''' Kept whenever the XML has no VoucherNumberType element.
    ''' </summary>
    Public Property VoucherNumberType As enumVoucherNumberType = enumVoucherNumberType.SequentialInteger

    ''' <summary>
    ''' Nothing makes the StringReader throw, and malformed XML makes Deserialize throw
    ''' InvalidOperationException; neither is caught here.
    ''' </summary>
    Public Shared Function DeserializeFromXML(sXML As String) As clsPluginSettings
        Using oReader As New IO.StringReader(sXML)
            Return DirectCast(New Xml.Serialization.XmlSerializer(GetType(clsPluginSettings)).Deserialize(oReader), clsPluginSettings)
        End Using
    End Function
End Class
