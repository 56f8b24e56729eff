<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form331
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
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.b1 = New System.Windows.Forms.Button()
        Me.comboBox1 = New System.Windows.Forms.ComboBox()
        Me.b2 = New System.Windows.Forms.Button()
        Me.Х = New System.Windows.Forms.Button()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Timer1
        '
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.b1)
        Me.GroupBox3.Controls.Add(Me.comboBox1)
        Me.GroupBox3.Controls.Add(Me.b2)
        Me.GroupBox3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox3.Location = New System.Drawing.Point(12, 82)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(407, 153)
        Me.GroupBox3.TabIndex = 20
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Выберите локальный диск для блокировки"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 18)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(72, 13)
        Me.Label4.TabIndex = 16
        Me.Label4.Text = "*************"
        '
        'b1
        '
        Me.b1.BackgroundImage = My.Resources.Resources._3015333
        Me.b1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.b1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.b1.ForeColor = System.Drawing.Color.White
        Me.b1.Location = New System.Drawing.Point(237, 43)
        Me.b1.Name = "b1"
        Me.b1.Size = New System.Drawing.Size(152, 44)
        Me.b1.TabIndex = 12
        Me.b1.Text = "Заблокировать"
        Me.b1.UseVisualStyleBackColor = True
        '
        'comboBox1
        '
        Me.comboBox1.FormattingEnabled = True
        Me.comboBox1.Location = New System.Drawing.Point(9, 43)
        Me.comboBox1.Name = "comboBox1"
        Me.comboBox1.Size = New System.Drawing.Size(168, 21)
        Me.comboBox1.TabIndex = 14
        '
        'b2
        '
        Me.b2.BackgroundImage = My.Resources.Resources._3015333
        Me.b2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.b2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.b2.ForeColor = System.Drawing.Color.White
        Me.b2.Location = New System.Drawing.Point(237, 93)
        Me.b2.Name = "b2"
        Me.b2.Size = New System.Drawing.Size(152, 46)
        Me.b2.TabIndex = 13
        Me.b2.Text = "Разблокировать"
        Me.b2.UseVisualStyleBackColor = True
        '
        'Х
        '
        Me.Х.BackgroundImage = My.Resources.Resources._30158370
        Me.Х.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Х.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Х.ForeColor = System.Drawing.Color.White
        Me.Х.Location = New System.Drawing.Point(386, 0)
        Me.Х.Name = "Х"
        Me.Х.Size = New System.Drawing.Size(47, 43)
        Me.Х.TabIndex = 17
        Me.Х.Text = "Х"
        Me.Х.UseVisualStyleBackColor = True
        '
        'Form331
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.BackgroundImage = My.Resources.Resources.Безымянный
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(433, 248)
        Me.Controls.Add(Me.Х)
        Me.Controls.Add(Me.GroupBox3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Form331"
        Me.Text = "Form1"
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Private WithEvents b1 As System.Windows.Forms.Button
    Private WithEvents comboBox1 As System.Windows.Forms.ComboBox
    Private WithEvents b2 As System.Windows.Forms.Button
    Private WithEvents Х As System.Windows.Forms.Button
End Class
