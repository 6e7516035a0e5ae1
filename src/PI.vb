''' <summary>The plug-in object that the till creates and hands to ucVouchers.TenderedOption.</summary>
Public Class PI
    Implements ITenderedOption, iVouchers

    ' The till answers a setting request by filling e.SettingValue.
    Public Event SettingAction(sender As Object, e As J2BasePI.PluginSettingsEventArgs)

    ' Filled by the till: the 12-digit voucher number in, its value (Nothing when there is none) and a message out.
    Public Property GetVoucherValueByVoucherNumber As Func(Of String, Tuple(Of Decimal?, String)) Implements iVouchers.GetVoucherValueByVoucherNumber

    Public Sub RaiseSettingAction(e As J2BasePI.PluginSettingsEventArgs)
        RaiseEvent SettingAction(Me, e)
    End Sub
End Class
