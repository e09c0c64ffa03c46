<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class USRLog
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
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.AddressColumn = New System.Windows.Forms.ColumnHeader()
        Me.HostColumn = New System.Windows.Forms.ColumnHeader()
        Me.RxColumn = New System.Windows.Forms.ColumnHeader()
        Me.TxColumn = New System.Windows.Forms.ColumnHeader()
        Me.ResolveTimer = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'ListView1
        '
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.AddressColumn, Me.HostColumn, Me.RxColumn, Me.TxColumn})
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.FullRowSelect = True
        Me.ListView1.Name = "ListView1"
        Me.ListView1.TabIndex = 0
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'AddressColumn
        '
        Me.AddressColumn.Text = "Адрес"
        Me.AddressColumn.Width = 140
        '
        'HostColumn
        '
        Me.HostColumn.Text = "Имя"
        Me.HostColumn.Width = 160
        '
        'RxColumn
        '
        Me.RxColumn.Text = "Принято"
        Me.RxColumn.Width = 80
        '
        'TxColumn
        '
        Me.TxColumn.Text = "Отправлено"
        Me.TxColumn.Width = 80
        '
        'ResolveTimer
        '
        Me.ResolveTimer.Enabled = True
        Me.ResolveTimer.Interval = 500
        '
        'USRLog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(484, 261)
        Me.Controls.Add(Me.ListView1)
        Me.Name = "USRLog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Соединения"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents AddressColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents HostColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents RxColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents TxColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents ResolveTimer As System.Windows.Forms.Timer
End Class
