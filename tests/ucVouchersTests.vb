' Drives ucVouchers and PI as the till joins them: on a shown form, typing into the voucher box and
' moving the focus off it, with the test answering the setting request and the voucher look-up.
Public Class ucVouchersTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each Fact, so every test starts with a fresh plug-in,
    ''' control and form.
    ''' </summary>
    Private ReadOnly oPI As New PI
    Private ReadOnly ucTender As New ucVouchers With {.TenderedOption = oPI}
    Private ReadOnly frmTill As New Form
    ''' <summary>
    ''' Every setting request, kept so a test can count them and check what was asked.
    ''' </summary>
    Private ReadOnly oSettingRequests As New List(Of J2BasePI.PluginSettingsEventArgs)
    Private ReadOnly oAsked As New List(Of String)
    ''' <summary>
    ''' The answer to the next setting request; a test may change it before entering a voucher.
    ''' </summary>
    Private sSettings As String = SettingsXML("SequentialInteger")

    Public Sub New()
        ' Invariant culture, so the slip's "1,234.56" and the extra data's "1234.56" do not depend
        ' on the machine.
        Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.InvariantCulture
        J2.oApp = frmTill
        AddHandler oPI.SettingAction,
            Sub(sender, e)
                oSettingRequests.Add(e)
                ' Each request is answered with the current sSettings, so Nothing leaves the till
                ' without settings.
                e.SettingValue = sSettings
            End Sub
        oPI.GetVoucherValueByVoucherNumber =
            Function(sVoucherNumber)
                oAsked.Add(sVoucherNumber)
                ' Only "000000000042" exists, worth 1234.56; any other number gives Nothing and
                ' "Not found".
                If sVoucherNumber = "000000000042" Then Return Tuple.Create(Of Decimal?, String)(1234.56D, "Found")
                Return Tuple.Create(Of Decimal?, String)(Nothing, "Not found")
            End Function
        frmTill.Controls.Add(ucTender)
        ' Shown, because a WinForms control on a hidden form cannot take the focus that
        ' EnterVoucher moves.
        frmTill.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        frmTill.Dispose()
    End Sub

    Private Shared Function SettingsXML(sVoucherNumberType As String) As String
        Return "<clsPluginSettings><VoucherNumberType>" & sVoucherNumberType & "</VoucherNumberType></clsPluginSettings>"
    End Function

    Private Function Find(sName As String) As Control
        ' Searches nested controls too; a name that is not found makes the (0) index throw.
        Return ucTender.Controls.Find(sName, True)(0)
    End Function

    ''' <summary>
    ''' Typing alone looks up nothing: the focus must leave the box and DoEvents must run the
    ''' pending messages.
    ''' </summary>
    Private Sub EnterVoucher(sText As String)
        Find("txtVoucherNumber").Focus()
        Find("txtVoucherNumber").Text = sText
        Find("btnGetVoucher").Focus()
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub SequentialNumberIsPaddedLookedUpAndTendered()
        ' "42" is padded to 12 digits for the look-up and in the box, and a found voucher locks
        ' both controls.
        EnterVoucher("42")
        Assert.Equal({"000000000042"}, oAsked)
        Assert.Equal("000000000042", Find("txtVoucherNumber").Text)
        Assert.Equal(1234.56D, ucTender.TenderedAmount)
        Assert.False(Find("txtVoucherNumber").Enabled)
        Assert.False(Find("btnGetVoucher").Enabled)
        Assert.Equal("Found", Find("lblMessage").Text)
    End Sub

    <Fact>
    Public Sub UnknownVoucherKeepsTheTenderAndBadInputClearsIt()
        ' An unknown voucher keeps the earlier 5 and the controls open; unreadable input shows an
        ' error and drops the amount to 0.
        ucTender.TenderedAmount = 5
        EnterVoucher("7")
        Assert.Equal(5D, ucTender.TenderedAmount)
        Assert.True(Find("txtVoucherNumber").Enabled)
        Assert.True(Find("btnGetVoucher").Enabled)
        Assert.Equal("Not found", Find("lblMessage").Text)

        EnterVoucher("abc")
        Assert.StartsWith("Error: ", Find("lblMessage").Text)
        Assert.Equal(0D, ucTender.TenderedAmount)
    End Sub

    <Fact>
    Public Sub EncryptedNumberIsDecryptedForTheLookUp()
        ' The stub Crypt reads "2A" as hexadecimal 42; the box keeps the typed code while the
        ' look-up gets the padded number.
        sSettings = SettingsXML("Encrypted")
        EnterVoucher("2A")
        Assert.Equal({"000000000042"}, oAsked)
        Assert.Equal("2A", Find("txtVoucherNumber").Text)
        Assert.Equal(1234.56D, ucTender.TenderedAmount)
    End Sub

    <Fact>
    Public Sub SettingsAreAskedUntilTheTillHasThemThenKept()
        ' Without settings the entry fails before any look-up.
        sSettings = Nothing
        EnterVoucher("7")
        Assert.StartsWith("Error: ", Find("lblMessage").Text)
        Assert.Empty(oAsked)

        sSettings = SettingsXML("SequentialInteger")
        EnterVoucher("7")
        EnterVoucher("8")
        Assert.Equal({"000000000007", "000000000008"}, oAsked)
        ' Two requests for three entries: the failed one, then one that is kept for every later
        ' entry.
        Assert.Equal(2, oSettingRequests.Count)
        Assert.All(oSettingRequests,
            Sub(e)
                Assert.Equal(J2BasePI.PluginSettingsEventArgs.enumSettingAction.GetSetting, e.SettingAction)
                Assert.Equal("General", e.SettingName)
                Assert.Same(oPI, e.Plugin)
            End Sub)
    End Sub

    <Fact>
    Public Sub SlipLineShowsVoucherAndAmount()
        EnterVoucher("42")
        ' The amount is right-aligned in ten characters after the colon and follows DecimalPlaces,
        ' so 0 rounds 1234.56 to 1,235.
        Assert.Equal("Voucher: TELLERIO 000000000042:  1,234.56", ucTender.SlipPrinterTenderedText(40))
        ucTender.DecimalPlaces = 0
        Assert.Equal("Voucher: TELLERIO 000000000042:     1,235", ucTender.SlipPrinterTenderedText(40))
    End Sub

    <Fact>
    Public Sub BreakdownHoldsTheVoucherPayment()
        EnterVoucher("42")
        Dim oItem = Assert.Single(ucTender.GetTenderedPaymentBreakdownList())
        Assert.Equal(1234.56D, oItem.PaymentAmount)
        Assert.Equal(TenderedPaymentBreakdown.enumPaymentType.Voucher, oItem.PaymentType)
        Assert.Equal("Pre-Paid", oItem.PaymentSubType)
        Assert.Equal("Pre-Paid: 000000000042", oItem.PaymentDescription)
        Dim xPayment = XElement.Parse(oItem.PaymentExtraData)
        Assert.Equal("Voucher", xPayment.<PaymentType>.Value)
        ' The descendant axis finds VoucherNumber at any depth below the root.
        Assert.Equal("000000000042", xPayment...<VoucherNumber>.Value)
        Assert.Equal("1234.56", xPayment.<PaymentValue>.Value)
    End Sub

    <Fact>
    Public Sub TenderStateFollowsRealChangesOnly()
        Dim oRaised As New List(Of String)
        AddHandler ucTender.PropertyChanged, Sub() oRaised.Add("PropertyChanged")
        AddHandler ucTender.TenderedAmountChanged, Sub() oRaised.Add("TenderedAmountChanged")
        ucTender.TenderedAmount = 5
        ' An unchanged amount raises nothing; a non-zero amount sets both HasValues and IsLocked,
        ' and 0 clears both.
        ucTender.TenderedAmount = 5
        Assert.Equal({"PropertyChanged", "TenderedAmountChanged"}, oRaised)
        Assert.True(ucTender.HasValues AndAlso ucTender.IsLocked)
        ucTender.TenderedAmount = 0
        Assert.False(ucTender.HasValues OrElse ucTender.IsLocked)

        oRaised.Clear()
        ucTender.GettingAuthorisation = True
        ' Unlike TenderedAmount, each set raises TenderedAmountChanged, even with an unchanged
        ' value, and raises no PropertyChanged.
        ucTender.GettingAuthorisation = True
        Assert.Equal({"TenderedAmountChanged", "TenderedAmountChanged"}, oRaised)
    End Sub
End Class
