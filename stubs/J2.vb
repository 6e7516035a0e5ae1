' Stand-in for the maker's control library (J2), which is not to be had: plain controls, the host's
' application object and a voucher-number decoder.
Namespace J2
    Public Class myLabel
        Inherits Label
    End Class

    Public Class myButton
        Inherits Button

        Public Sub New()
            ' Grows to fit its text, as the fonts here are wider than the till's.
            AutoSize = True
        End Sub
    End Class

    ''' <summary>A TextBox that shows its CueString in grey while it is empty.</summary>
    Public Class myTextBox
        Inherits TextBox

        Private ReadOnly lblCue As New Label With {.Dock = DockStyle.Fill, .ForeColor = SystemColors.GrayText}

        Public Sub New()
            Controls.Add(lblCue)
            AddHandler lblCue.MouseDown, Sub() Focus()
        End Sub

        Public Property CueString As String
            Get
                Return lblCue.Text
            End Get
            Set(value As String)
                lblCue.Text = value
            End Set
        End Property

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            lblCue.Visible = Text = ""
        End Sub
    End Class

    Public Module App
        ' The host's application object, set at start; it stays Nothing in a designer.
        Public oApp As Object
    End Module

    ' The maker's voucher-number cipher is not to be had: this plain stand-in reads the code as a
    ' hexadecimal number ("2A" gives 42).
    Public Class Crypt
        Public Shared Function DecryptVoucherNo(sCode As String) As ULong
            Return Convert.ToUInt64(sCode, 16)
        End Function
    End Class
End Namespace
