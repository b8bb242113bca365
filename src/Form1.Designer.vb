<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Private mainMenu1 As System.Windows.Forms.MainMenu

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtValue As System.Windows.Forms.TextBox
    Friend WithEvents cboFrom As System.Windows.Forms.ComboBox
    Friend WithEvents cboTo As System.Windows.Forms.ComboBox
    Friend WithEvents lblResult As System.Windows.Forms.Label
    Friend WithEvents cboCatalog As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents lblResult2 As System.Windows.Forms.Label
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemUpdateCurrency As System.Windows.Forms.MenuItem
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents MenuAbout As System.Windows.Forms.MenuItem

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.mainMenu1 = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.MenuItemUpdateCurrency = New System.Windows.Forms.MenuItem
        Me.MenuAbout = New System.Windows.Forms.MenuItem
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtValue = New System.Windows.Forms.TextBox
        Me.cboFrom = New System.Windows.Forms.ComboBox
        Me.cboTo = New System.Windows.Forms.ComboBox
        Me.lblResult = New System.Windows.Forms.Label
        Me.cboCatalog = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.lblResult2 = New System.Windows.Forms.Label
        Me.lblInfo = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'mainMenu1
        '
        Me.mainMenu1.MenuItems.Add(Me.MenuItem1)
        '
        'MenuItem1
        '
        Me.MenuItem1.MenuItems.Add(Me.MenuItem2)
        Me.MenuItem1.MenuItems.Add(Me.MenuItem3)
        Me.MenuItem1.MenuItems.Add(Me.MenuItem4)
        Me.MenuItem1.MenuItems.Add(Me.MenuItemUpdateCurrency)
        Me.MenuItem1.MenuItems.Add(Me.MenuAbout)
        Me.MenuItem1.Text = "File"
        '
        'MenuItem2
        '
        Me.MenuItem2.Text = "Close"
        '
        'MenuItem3
        '
        Me.MenuItem3.Text = "Swap"
        '
        'MenuItem4
        '
        Me.MenuItem4.Text = "Register"
        '
        'MenuItemUpdateCurrency
        '
        Me.MenuItemUpdateCurrency.Text = "Update Currency Rates"
        '
        'MenuAbout
        '
        Me.MenuAbout.Text = "About"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(3, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(50, 22)
        Me.Label1.Text = "Value"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(3, 64)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(40, 22)
        Me.Label2.Text = "From"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(3, 91)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(24, 22)
        Me.Label3.Text = "To"
        '
        'txtValue
        '
        Me.txtValue.Location = New System.Drawing.Point(73, 8)
        Me.txtValue.Name = "txtValue"
        Me.txtValue.Size = New System.Drawing.Size(89, 22)
        Me.txtValue.TabIndex = 1
        Me.txtValue.Text = "1.0"
        '
        'cboFrom
        '
        Me.cboFrom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFrom.Location = New System.Drawing.Point(49, 61)
        Me.cboFrom.Name = "cboFrom"
        Me.cboFrom.Size = New System.Drawing.Size(110, 18)
        Me.cboFrom.TabIndex = 3
        '
        'cboTo
        '
        Me.cboTo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTo.Location = New System.Drawing.Point(49, 88)
        Me.cboTo.Name = "cboTo"
        Me.cboTo.Size = New System.Drawing.Size(110, 18)
        Me.cboTo.TabIndex = 4
        '
        'lblResult
        '
        Me.lblResult.Location = New System.Drawing.Point(6, 114)
        Me.lblResult.Name = "lblResult"
        Me.lblResult.Size = New System.Drawing.Size(157, 18)
        Me.lblResult.Text = "Result1"
        Me.lblResult.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboCatalog
        '
        Me.cboCatalog.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCatalog.Location = New System.Drawing.Point(59, 32)
        Me.cboCatalog.Name = "cboCatalog"
        Me.cboCatalog.Size = New System.Drawing.Size(101, 24)
        Me.cboCatalog.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(3, 36)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(50, 22)
        Me.Label4.Text = "Catalog"
        '
        'lblResult2
        '
        Me.lblResult2.Location = New System.Drawing.Point(5, 133)
        Me.lblResult2.Name = "lblResult2"
        Me.lblResult2.Size = New System.Drawing.Size(157, 18)
        Me.lblResult2.Text = "Result2"
        Me.lblResult2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblInfo
        '
        Me.lblInfo.Font = New System.Drawing.Font("Segoe Condensed", 9.0!, System.Drawing.FontStyle.Regular)
        Me.lblInfo.Location = New System.Drawing.Point(7, 156)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(156, 18)
        Me.lblInfo.Text = "Information"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(176, 180)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.lblResult2)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cboCatalog)
        Me.Controls.Add(Me.lblResult)
        Me.Controls.Add(Me.cboTo)
        Me.Controls.Add(Me.cboFrom)
        Me.Controls.Add(Me.txtValue)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Menu = Me.mainMenu1
        Me.Name = "Form1"
        Me.Text = "Smart Converter"
        Me.ResumeLayout(False)

    End Sub

End Class
