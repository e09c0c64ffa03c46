<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Форма переопределяет dispose для очистки списка компонентов.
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

    'Является обязательной для конструктора форм Windows Forms
    Private components As System.ComponentModel.IContainer

    'Примечание: следующая процедура является обязательной для конструктора форм Windows Forms
    'Для ее изменения используйте конструктор форм Windows Form.  
    'Не изменяйте ее в редакторе исходного кода.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.BalLabel = New System.Windows.Forms.Label()
        Me.TrafficLabel = New System.Windows.Forms.Label()
        Me.RxLabel = New System.Windows.Forms.Label()
        Me.TxLabel = New System.Windows.Forms.Label()
        Me.ConnectBTN = New System.Windows.Forms.Button()
        Me.ConfigBTN = New System.Windows.Forms.Button()
        Me.ShowTimer = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'BalLabel
        '
        Me.BalLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.BalLabel.Location = New System.Drawing.Point(3, 2)
        Me.BalLabel.Name = "BalLabel"
        Me.BalLabel.Size = New System.Drawing.Size(188, 18)
        Me.BalLabel.TabIndex = 0
        '
        'TrafficLabel
        '
        Me.TrafficLabel.Location = New System.Drawing.Point(3, 20)
        Me.TrafficLabel.Name = "TrafficLabel"
        Me.TrafficLabel.Size = New System.Drawing.Size(188, 16)
        Me.TrafficLabel.TabIndex = 1
        '
        'RxLabel
        '
        Me.RxLabel.Location = New System.Drawing.Point(3, 36)
        Me.RxLabel.Name = "RxLabel"
        Me.RxLabel.Size = New System.Drawing.Size(92, 16)
        Me.RxLabel.TabIndex = 2
        '
        'TxLabel
        '
        Me.TxLabel.Location = New System.Drawing.Point(99, 36)
        Me.TxLabel.Name = "TxLabel"
        Me.TxLabel.Size = New System.Drawing.Size(92, 16)
        Me.TxLabel.TabIndex = 3
        '
        'ConnectBTN
        '
        Me.ConnectBTN.Location = New System.Drawing.Point(3, 53)
        Me.ConnectBTN.Name = "ConnectBTN"
        Me.ConnectBTN.Size = New System.Drawing.Size(106, 23)
        Me.ConnectBTN.TabIndex = 4
        Me.ConnectBTN.Text = "Подключиться"
        Me.ConnectBTN.UseVisualStyleBackColor = True
        '
        'ConfigBTN
        '
        Me.ConfigBTN.Location = New System.Drawing.Point(113, 53)
        Me.ConfigBTN.Name = "ConfigBTN"
        Me.ConfigBTN.Size = New System.Drawing.Size(78, 23)
        Me.ConfigBTN.TabIndex = 5
        Me.ConfigBTN.Text = "Настройки"
        Me.ConfigBTN.UseVisualStyleBackColor = True
        '
        'ShowTimer
        '
        Me.ShowTimer.Enabled = True
        Me.ShowTimer.Interval = 500
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(194, 79)
        Me.Controls.Add(Me.BalLabel)
        Me.Controls.Add(Me.TrafficLabel)
        Me.Controls.Add(Me.RxLabel)
        Me.Controls.Add(Me.TxLabel)
        Me.Controls.Add(Me.ConnectBTN)
        Me.Controls.Add(Me.ConfigBTN)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "TI speed Agent"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BalLabel As System.Windows.Forms.Label
    Friend WithEvents TrafficLabel As System.Windows.Forms.Label
    Friend WithEvents RxLabel As System.Windows.Forms.Label
    Friend WithEvents TxLabel As System.Windows.Forms.Label
    Friend WithEvents ConnectBTN As System.Windows.Forms.Button
    Friend WithEvents ConfigBTN As System.Windows.Forms.Button
    Friend WithEvents ShowTimer As System.Windows.Forms.Timer
End Class
