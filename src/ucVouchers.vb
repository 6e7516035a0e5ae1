' A WinForms user control that turns an entered voucher number into a tendered amount for the host
' payment screen. When the voucher box is validated, the number is normalised or decrypted
' according to the plugin's "General" settings. Those settings are fetched through the tendered
' option's setting action and cached. The number is then looked up through the tendered option's
' voucher delegate. Setting TenderedAmount raises PropertyChanged and TenderedAmountChanged, and
' that amount, with the voucher number, feeds both the slip text and the payment breakdown.
' TenderedOption must be assigned before validation, because both the settings fetch and the
' lookup cast it.
Imports System.ComponentModel
Imports System.Text
Imports J2
Imports IBSPI

<Bindable(True)>
Public Class ucVouchers
    Implements ITenderedOptionControl, INotifyPropertyChanged

    Public Event TenderedAmountChanged As ITenderedOptionControl.TenderedAmountChangedEventHandler Implements ITenderedOptionControl.TenderedAmountChanged
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Private ReadOnly Property FormatString
        Get
            ' For DecimalPlaces 2 the builder yields ".00", giving "#,##0.00"; zero or a negative
            ' value gives "#,##0" with no fraction part.
            Dim sDecimalPlaces = If(DecimalPlaces <= 0, "", New StringBuilder(".").Insert(1, "0", DecimalPlaces))
            Return String.Format("#,##0{0}", sDecimalPlaces)
        End Get
    End Property

    Public Property DecimalPlaces As Short = 2

    Private _Settings As clsPluginSettings = Nothing
    Private ReadOnly Property Settings As clsPluginSettings
        Get
            ' Only a non-null deserialised result is cached, so if the host supplies no setting
            ' value the request is repeated on every access and Nothing is returned.
            If _Settings Is Nothing Then
                Dim oSettingsValue As New J2BasePI.PluginSettingsEventArgs
                With oSettingsValue
                    .SettingAction = J2BasePI.PluginSettingsEventArgs.enumSettingAction.GetSetting
                    .Plugin = TenderedOption
                    .SettingName = "General"
                End With
                ' TenderedOption must also be a PI; the host is expected to fill SettingValue on
                ' this same arguments object.
                DirectCast(TenderedOption, PI).RaiseSettingAction(oSettingsValue)

                If oSettingsValue.SettingValue IsNot Nothing Then _Settings = clsPluginSettings.DeserializeFromXML(oSettingsValue.SettingValue)
            End If
            Return _Settings
        End Get
    End Property

    Private _oTenderedOption As ITenderedOption = Nothing
    Public Property TenderedOption As ITenderedOption Implements ITenderedOptionControl.TenderedOption
        Get
            Return _oTenderedOption
        End Get
        Set(value As ITenderedOption)
            _oTenderedOption = value
        End Set
    End Property

    Public Property IsNew As Boolean = True Implements IPayment.IsNew

    Public ReadOnly Property HasValues As Boolean Implements IPayment.HasValues
        Get
            ' Any non-zero amount, negative included, counts as having values, and IsLocked reuses
            ' this, so a resolved voucher locks the payment.
            Return TenderedAmount <> 0
        End Get
    End Property

    Public ReadOnly Property IsLocked As Boolean Implements IPayment.IsLocked
        Get
            Return HasValues
        End Get
    End Property

    Private _GettingAuthorisation As Boolean = False
    Public Property GettingAuthorisation As Boolean Implements ITenderedOptionControl.GettingAuthorisation
        Get
            Return _GettingAuthorisation
        End Get
        Set(value As Boolean)
            _GettingAuthorisation = value
            ' Raised on every assignment, even when the flag does not change.
            RaiseEvent TenderedAmountChanged(Me, EventArgs.Empty)
        End Set
    End Property

    Public Property Description As String = "Voucher: TELLERIO" Implements ITenderedOptionControl.Description

    Public Property PaymentType As TenderedPaymentBreakdown.enumPaymentType = TenderedPaymentBreakdown.enumPaymentType.Voucher Implements ITenderedOptionControl.PaymentType

    Public Property EditableTenderedAmount As Boolean = False Implements ITenderedOptionControl.EditableTenderedAmount

    Public Property CurrencyCode As String = "???" Implements ITenderedOptionControl.CurrencyCode
    Public Property CurrencySDSign As String = "?" Implements ITenderedOptionControl.CurrencySDSign
    Public Property CurrencySign As String = "?" Implements ITenderedOptionControl.CurrencySign
    Public Property ExchangeRate As Decimal = 1 Implements ITenderedOptionControl.ExchangeRate

    Private _Returns As Boolean = False
    Public Property Returns As Boolean Implements ITenderedOptionControl.Returns
        Get
            Return _Returns
        End Get
        Set(value As Boolean)
            _Returns = value
            SetReturnsDependentControls()
        End Set
    End Property

    Public Property ShortAmount As Decimal = 0 Implements ITenderedOptionControl.ShortAmount

    Private _TenderedAmount As Decimal = 0
    Public Property TenderedAmount As Decimal Implements ITenderedOptionControl.TenderedAmount
        Get
            Return _TenderedAmount
        End Get
        Set(value As Decimal)
            ' Events fire only on a real change, so re-assigning the current amount, such as zero
            ' after an error when it is already zero, is silent.
            If _TenderedAmount <> value Then
                _TenderedAmount = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("TenderedAmount"))
                RaiseEvent TenderedAmountChanged(Me, EventArgs.Empty)
            End If
        End Set
    End Property

    Public Function SlipPrinterTenderedText(PrinterCharactersPerLine As Integer) As String Implements ITenderedOptionControl.SlipPrinterTenderedText
        ' Ten characters are kept for the right-aligned amount and one for the colon; with 40
        ' characters per line the column is 29 wide, producing "{0,-29}:{1,10}". Longer text is
        ' not truncated.
        Dim TextColumnWidth As Integer = PrinterCharactersPerLine - 10 - 1
        Return String.Format("{0,-" & TextColumnWidth.ToString & "}:{1,10}", String.Format("{0} {1}", Description.Trim, txtVoucherNumber.Text.Trim.ToUpperInvariant), TenderedAmount.ToString(FormatString))
    End Function

    ''' <summary>
    ''' Always returns exactly one entry, whose XML carries the payment type reference, the
    ''' upper-cased voucher number and the amount.
    ''' </summary>
    Public Function GetTenderedPaymentBreakdownList() As List(Of TenderedPaymentBreakdown) Implements ITenderedOptionControl.GetTenderedPaymentBreakdownList
        Dim oPaymentBreakdownList As New List(Of TenderedPaymentBreakdown)
        With oPaymentBreakdownList
            .Add(New TenderedPaymentBreakdown With {
                 .PaymentAmount = TenderedAmount,
                 .PaymentType = PaymentType,
                 .PaymentSubType = "Pre-Paid",
                 .PaymentExtraData = <Payment>
                                         <PaymentType><%= PaymentType.GetStringReference %></PaymentType>
                                         <PaymentSubType>Pre-Paid</PaymentSubType>
                                         <PaymentSubTypeDetails>
                                             <VoucherType>Money</VoucherType>
                                             <VoucherNumber><%= txtVoucherNumber.Text.Trim.ToUpper %></VoucherNumber>
                                         </PaymentSubTypeDetails>
                                         <PaymentValue><%= TenderedAmount %></PaymentValue>
                                     </Payment>.ToString,
                 .PaymentDescription = String.Format("Pre-Paid: {0}", txtVoucherNumber.Text.Trim.ToUpper)
                })
        End With
        Return oPaymentBreakdownList
    End Function

    Public Sub AbortAuthorisation() Implements ITenderedOptionControl.AbortAuthorisation

    End Sub

    Private ReadOnly _TenderedButtonStatusEventArgs As New TenderedButtonStatusEventArgs

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub uc_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Without oApp the control loads without moving focus to the voucher box.
        If oApp Is Nothing Then Return

        txtVoucherNumber.Select()
    End Sub

    Private Sub SetReturnsDependentControls()
        If oApp Is Nothing Then Return
    End Sub

    Private Sub txtVoucherNumber_Validated(sender As Object, e As EventArgs) Handles txtVoucherNumber.Validated
        Try
            Dim sVoucherNumber = ""

            ' For SequentialInteger, "457" becomes "000000000457" and the box shows that padded
            ' form. For Encrypted, the decrypted number is padded to 12 digits while the box keeps
            ' the entered text. Non-numeric or negative input throws and is caught below.
            Select Case Settings.VoucherNumberType
                Case clsPluginSettings.enumVoucherNumberType.SequentialInteger
                    sVoucherNumber = CULng(txtVoucherNumber.Text).ToString("D12")
                    txtVoucherNumber.Text = sVoucherNumber
                Case clsPluginSettings.enumVoucherNumberType.Encrypted
                    sVoucherNumber = Crypt.DecryptVoucherNo(txtVoucherNumber.Text).ToString("D12")
                Case Else
                    Throw New Exception(String.Format("Voucher Number of type '{0}' is not yet implemented!", [Enum].GetName(GetType(clsPluginSettings.enumVoucherNumberType), Settings.VoucherNumberType)))
            End Select
            lblMessage.Text = "Trying to get voucher details ..."

            ' The delegate returns a pair: Item1 is an optional amount and Item2 a message shown
            ' in either case. Only a present amount is applied, and the inputs are then disabled
            ' so the voucher cannot be changed.
            Dim oAmount = DirectCast(TenderedOption, iVouchers).GetVoucherValueByVoucherNumber.Invoke(sVoucherNumber)
            If oAmount.Item1 IsNot Nothing Then
                TenderedAmount = oAmount.Item1.Value
                txtVoucherNumber.Enabled = False
                btnGetVoucher.Enabled = False
            End If
            lblMessage.Text = oAmount.Item2
        Catch ex As Exception
            ' Any failure, including missing settings or a failed parse, resets the amount to zero
            ' and shows the exception message.
            TenderedAmount = 0
            lblMessage.Text = "Error: " & ex.Message
        End Try

    End Sub
End Class
