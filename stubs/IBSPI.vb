' Stand-in for the till's plug-in interfaces (IBSPI), which are not to be had: only the members
' that the plug-in uses.
Namespace IBSPI
    Public Interface IPayment
        Property IsNew As Boolean
        ReadOnly Property HasValues As Boolean
        ReadOnly Property IsLocked As Boolean
    End Interface

    Public Interface ITenderedOptionControl
        Inherits IPayment
        Event TenderedAmountChanged(sender As Object, e As EventArgs)
        Property TenderedOption As ITenderedOption
        Property GettingAuthorisation As Boolean
        Property Description As String
        Property PaymentType As TenderedPaymentBreakdown.enumPaymentType
        Property EditableTenderedAmount As Boolean
        Property CurrencyCode As String
        Property CurrencySDSign As String
        Property CurrencySign As String
        Property ExchangeRate As Decimal
        Property Returns As Boolean
        Property ShortAmount As Decimal
        Property TenderedAmount As Decimal
        Function SlipPrinterTenderedText(PrinterCharactersPerLine As Integer) As String
        Function GetTenderedPaymentBreakdownList() As List(Of TenderedPaymentBreakdown)
        Sub AbortAuthorisation()
    End Interface

    Public Interface ITenderedOption
    End Interface

    Public Interface iVouchers
        Property GetVoucherValueByVoucherNumber As Func(Of String, Tuple(Of Decimal?, String))
    End Interface

    Public Class TenderedPaymentBreakdown
        Public Enum enumPaymentType
            Voucher
        End Enum

        Public Property PaymentAmount As Decimal
        Public Property PaymentType As enumPaymentType
        Public Property PaymentSubType As String
        Public Property PaymentExtraData As String
        Public Property PaymentDescription As String
    End Class

    Public Module PaymentTypeExtensions
        <Extension>
        Public Function GetStringReference(PaymentType As TenderedPaymentBreakdown.enumPaymentType) As String
            Return PaymentType.ToString
        End Function
    End Module

    Public Class TenderedButtonStatusEventArgs
        Inherits EventArgs
    End Class
End Namespace
