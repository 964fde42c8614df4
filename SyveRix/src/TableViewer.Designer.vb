<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TableViewer
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container
        Me.ExitButton = New System.Windows.Forms.Button
        Me.TableGroupBox = New System.Windows.Forms.GroupBox
        Me.DataGridView = New System.Windows.Forms.DataGridView
        Me.SaveExitButton = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.DelButton = New System.Windows.Forms.Button
        Me.TableGroupBox.SuspendLayout()
        CType(Me.DataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ExitButton
        '
        Me.ExitButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ExitButton.Location = New System.Drawing.Point(3, 308)
        Me.ExitButton.Name = "ExitButton"
        Me.ExitButton.Size = New System.Drawing.Size(67, 24)
        Me.ExitButton.TabIndex = 0
        Me.ExitButton.Text = "Exit"
        Me.ExitButton.UseVisualStyleBackColor = True
        '
        'TableGroupBox
        '
        Me.TableGroupBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableGroupBox.Controls.Add(Me.DataGridView)
        Me.TableGroupBox.Location = New System.Drawing.Point(0, 0)
        Me.TableGroupBox.Name = "TableGroupBox"
        Me.TableGroupBox.Size = New System.Drawing.Size(413, 302)
        Me.TableGroupBox.TabIndex = 1
        Me.TableGroupBox.TabStop = False
        Me.TableGroupBox.Text = "TableName"
        '
        'DataGridView
        '
        Me.DataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView.Location = New System.Drawing.Point(3, 16)
        Me.DataGridView.Name = "DataGridView"
        Me.DataGridView.Size = New System.Drawing.Size(407, 283)
        Me.DataGridView.TabIndex = 0
        '
        'SaveExitButton
        '
        Me.SaveExitButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SaveExitButton.Location = New System.Drawing.Point(322, 308)
        Me.SaveExitButton.Name = "SaveExitButton"
        Me.SaveExitButton.Size = New System.Drawing.Size(88, 24)
        Me.SaveExitButton.TabIndex = 2
        Me.SaveExitButton.Text = "Save and Exit"
        Me.SaveExitButton.UseVisualStyleBackColor = True
        '
        'DelButton
        '
        Me.DelButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DelButton.Location = New System.Drawing.Point(210, 308)
        Me.DelButton.Name = "DelButton"
        Me.DelButton.Size = New System.Drawing.Size(75, 23)
        Me.DelButton.TabIndex = 3
        Me.DelButton.Text = "Delete Item"
        Me.DelButton.UseVisualStyleBackColor = True
        '
        'TableViewer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(414, 336)
        Me.Controls.Add(Me.DelButton)
        Me.Controls.Add(Me.SaveExitButton)
        Me.Controls.Add(Me.TableGroupBox)
        Me.Controls.Add(Me.ExitButton)
        Me.Name = "TableViewer"
        Me.Text = "Table Viewer"
        Me.TableGroupBox.ResumeLayout(False)
        CType(Me.DataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ExitButton As System.Windows.Forms.Button
    Friend WithEvents TableGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents DataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents SaveExitButton As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents DelButton As System.Windows.Forms.Button

End Class
