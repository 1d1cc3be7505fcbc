<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucPI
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucPI))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnMenu = New J2.myButton()
        Me.chkAgeConfirmationRequired = New J2.myCheckBox()
        Me.chkExcludeFromDeliveryTotal = New J2.myCheckBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.chkAgeConfirmationRequired, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.chkExcludeFromDeliveryTotal, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.btnMenu, 2, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(418, 244)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'btnMenu
        '
        Me.btnMenu.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMenu.AutoSize = True
        Me.btnMenu.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnMenu.Image = CType(resources.GetObject("btnMenu.Image"), System.Drawing.Image)
        Me.btnMenu.Location = New System.Drawing.Point(400, 3)
        Me.btnMenu.Name = "btnMenu"
        Me.btnMenu.Size = New System.Drawing.Size(15, 12)
        Me.btnMenu.TabIndex = 11
        Me.btnMenu.UseVisualStyleBackColor = True
        '
        'chkAgeConfirmationRequired
        '
        Me.chkAgeConfirmationRequired.AutoSize = True
        Me.chkAgeConfirmationRequired.Location = New System.Drawing.Point(130, 102)
        Me.chkAgeConfirmationRequired.Name = "chkAgeConfirmationRequired"
        Me.chkAgeConfirmationRequired.Size = New System.Drawing.Size(152, 17)
        Me.chkAgeConfirmationRequired.TabIndex = 15
        Me.chkAgeConfirmationRequired.Text = "Age Confirmation Required"
        Me.chkAgeConfirmationRequired.UseVisualStyleBackColor = False
        '
        'chkExcludeFromDeliveryTotal
        '
        Me.chkExcludeFromDeliveryTotal.AutoSize = True
        Me.chkExcludeFromDeliveryTotal.Location = New System.Drawing.Point(130, 125)
        Me.chkExcludeFromDeliveryTotal.Name = "chkExcludeFromDeliveryTotal"
        Me.chkExcludeFromDeliveryTotal.Size = New System.Drawing.Size(157, 17)
        Me.chkExcludeFromDeliveryTotal.TabIndex = 16
        Me.chkExcludeFromDeliveryTotal.Text = "Exclude from Delilvery Total"
        Me.chkExcludeFromDeliveryTotal.UseVisualStyleBackColor = False
        '
        'ucPI
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        MyBase.Name = "ucPI"
        Me.Size = New System.Drawing.Size(418, 244)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents btnMenu As J2.myButton
    Friend WithEvents chkAgeConfirmationRequired As J2.myCheckBox
    Friend WithEvents chkExcludeFromDeliveryTotal As J2.myCheckBox
End Class
