' Stand-in for the till program that loads the plug-in, which is not to be had: it hosts the voucher
' tender in a window, answers its setting request and voucher look-up from a data folder, and writes
' to standard output what the till would print and store.
Module Till
    Sub Main(args As String())
        Dim sDataFolder = If(args.Length > 0, args(0), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data"))
        Dim frmTill As New Form With {.Text = "Till", .Width = 600, .Height = 400}
        J2.oApp = frmTill

        ' One "number;value" line a voucher: the number as 12 digits, the value in invariant format.
        Dim oVouchers = File.ReadAllLines(Path.Combine(sDataFolder, "vouchers.txt")).Select(Function(s) s.Split(";"c)).ToDictionary(Function(a) a(0), Function(a) Decimal.Parse(a(1), Globalization.CultureInfo.InvariantCulture))

        Dim oPI As New PI
        oPI.GetVoucherValueByVoucherNumber =
            Function(sVoucherNumber)
                Dim dValue As Decimal
                If oVouchers.TryGetValue(sVoucherNumber, dValue) Then Return Tuple.Create(Of Decimal?, String)(dValue, String.Format("Voucher {0} is worth {1}.", sVoucherNumber, dValue))
                Return Tuple.Create(Of Decimal?, String)(Nothing, String.Format("Voucher {0} was not found.", sVoucherNumber))
            End Function
        AddHandler oPI.SettingAction,
            Sub(sender, e)
                Dim sFile = Path.Combine(sDataFolder, e.SettingName & ".xml")
                If e.SettingAction = J2BasePI.PluginSettingsEventArgs.enumSettingAction.GetSetting AndAlso File.Exists(sFile) Then e.SettingValue = File.ReadAllText(sFile)
            End Sub

        Dim ucTender As New ucVouchers With {.TenderedOption = oPI, .Dock = DockStyle.Fill}
        AddHandler ucTender.TenderedAmountChanged,
            Sub()
                Console.WriteLine("Tendered: {0}", ucTender.TenderedAmount)
                Console.WriteLine("Slip: {0}", ucTender.SlipPrinterTenderedText(40))
                For Each oItem In ucTender.GetTenderedPaymentBreakdownList()
                    Console.WriteLine("Stored: {0} {1}", oItem.PaymentDescription, oItem.PaymentExtraData)
                Next
            End Sub
        frmTill.Controls.Add(ucTender)
        Application.Run(frmTill)
    End Sub
End Module
