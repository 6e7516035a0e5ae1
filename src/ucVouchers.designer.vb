<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucVouchers
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.MyLabel1 = New J2.myLabel()
        Me.txtVoucherNumber = New J2.myTextBox()
        Me.lblMessage = New J2.myLabel()
        Me.btnGetVoucher = New J2.myButton()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 5
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.MyLabel1, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.txtVoucherNumber, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lblMessage, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.btnGetVoucher, 3, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(555, 356)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'MyLabel1
        '
        Me.MyLabel1.AutoSize = True
        Me.MyLabel1.Location = New System.Drawing.Point(136, 165)
        Me.MyLabel1.Name = "MyLabel1"
        Me.MyLabel1.Padding = New System.Windows.Forms.Padding(0, 6, 0, 0)
        Me.MyLabel1.Size = New System.Drawing.Size(70, 19)
        Me.MyLabel1.TabIndex = 0
        Me.MyLabel1.Text = "Voucher No.:"
        '
        'txtVoucherNumber
        '
        Me.txtVoucherNumber.CueString = "Voucher Number"
        Me.txtVoucherNumber.Location = New System.Drawing.Point(212, 168)
        Me.txtVoucherNumber.Name = "txtVoucherNumber"
        Me.txtVoucherNumber.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.txtVoucherNumber.Size = New System.Drawing.Size(125, 20)
        Me.txtVoucherNumber.TabIndex = 1
        '
        'lblMessage
        '
        Me.lblMessage.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.lblMessage, 3)
        Me.lblMessage.Location = New System.Drawing.Point(212, 191)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(113, 13)
        Me.lblMessage.TabIndex = 2
        Me.lblMessage.Text = "Scan an TELLERIO Voucher!"
        '
        'btnGetVoucher
        '
        Me.btnGetVoucher.Location = New System.Drawing.Point(343, 165)
        Me.btnGetVoucher.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.btnGetVoucher.Name = "btnGetVoucher"
        Me.btnGetVoucher.Size = New System.Drawing.Size(75, 25)
        Me.btnGetVoucher.TabIndex = 3
        Me.btnGetVoucher.Text = "Get Voucher"
        Me.btnGetVoucher.UseVisualStyleBackColor = True
        '
        'ucVouchers
        '
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "ucVouchers"
        Me.Size = New System.Drawing.Size(555, 356)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents MyLabel1 As J2.myLabel
    Friend WithEvents txtVoucherNumber As J2.myTextBox
    Friend WithEvents lblMessage As J2.myLabel
    Friend WithEvents btnGetVoucher As J2.myButton
End Class
