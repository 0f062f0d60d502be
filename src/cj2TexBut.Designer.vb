<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class cj2TexBut
    Inherits System.Windows.Forms.UserControl

    'UserControl reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CjPanel1 = New dllLihe_cj.cjPanel
        Me.CjButton1 = New dllLihe_cj.cjButton
        Me.CjTextBox2 = New dllLihe_cj.cjTextBox
        Me.CjLabel2 = New dllLihe_cj.cjLabel
        Me.CjTextBox1 = New dllLihe_cj.cjTextBox
        Me.CjLabel1 = New dllLihe_cj.cjLabel
        Me.CjLabel0 = New dllLihe_cj.cjLabel
        Me.CjPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CjPanel1
        '
        Me.CjPanel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CjPanel1.Controls.Add(Me.CjButton1)
        Me.CjPanel1.Controls.Add(Me.CjTextBox2)
        Me.CjPanel1.Controls.Add(Me.CjLabel2)
        Me.CjPanel1.Controls.Add(Me.CjTextBox1)
        Me.CjPanel1.Controls.Add(Me.CjLabel1)
        Me.CjPanel1.Location = New System.Drawing.Point(100, 0)
        Me.CjPanel1.Name = "CjPanel1"
        Me.CjPanel1.Size = New System.Drawing.Size(400, 25)
        Me.CjPanel1.TabIndex = 1
        '
        'CjButton1
        '
        Me.CjButton1.Location = New System.Drawing.Point(347, 0)
        Me.CjButton1.Name = "CjButton1"
        Me.CjButton1.Size = New System.Drawing.Size(50, 22)
        Me.CjButton1.TabIndex = 4
        Me.CjButton1.Text = "选择"
        Me.CjButton1.UseVisualStyleBackColor = True
        '
        'CjTextBox2
        '
        Me.CjTextBox2.Location = New System.Drawing.Point(197, 0)
        Me.CjTextBox2.Name = "CjTextBox2"
        Me.CjTextBox2.ReadOnly = True
        Me.CjTextBox2.Size = New System.Drawing.Size(144, 21)
        Me.CjTextBox2.TabIndex = 3
        '
        'CjLabel2
        '
        Me.CjLabel2.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel2.Location = New System.Drawing.Point(154, 4)
        Me.CjLabel2.Name = "CjLabel2"
        Me.CjLabel2.Size = New System.Drawing.Size(40, 15)
        Me.CjLabel2.TabIndex = 2
        Me.CjLabel2.Text = "CjLabel2"
        Me.CjLabel2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CjTextBox1
        '
        Me.CjTextBox1.Location = New System.Drawing.Point(43, 0)
        Me.CjTextBox1.Name = "CjTextBox1"
        Me.CjTextBox1.ReadOnly = True
        Me.CjTextBox1.Size = New System.Drawing.Size(100, 21)
        Me.CjTextBox1.TabIndex = 1
        '
        'CjLabel1
        '
        Me.CjLabel1.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel1.Location = New System.Drawing.Point(0, 4)
        Me.CjLabel1.Name = "CjLabel1"
        Me.CjLabel1.Size = New System.Drawing.Size(40, 15)
        Me.CjLabel1.TabIndex = 0
        Me.CjLabel1.Text = "CjLabel1"
        Me.CjLabel1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CjLabel0
        '
        Me.CjLabel0.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel0.Location = New System.Drawing.Point(0, 4)
        Me.CjLabel0.Name = "CjLabel0"
        Me.CjLabel0.Size = New System.Drawing.Size(96, 15)
        Me.CjLabel0.TabIndex = 6
        Me.CjLabel0.Text = "CjLabel0"
        Me.CjLabel0.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cj2TexBut
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.CjLabel0)
        Me.Controls.Add(Me.CjPanel1)
        Me.Name = "cj2TexBut"
        Me.Size = New System.Drawing.Size(500, 27)
        Me.CjPanel1.ResumeLayout(False)
        Me.CjPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CjPanel1 As dllLihe_cj.cjPanel
    Friend WithEvents CjLabel0 As dllLihe_cj.cjLabel
    Friend WithEvents CjLabel1 As dllLihe_cj.cjLabel
    Friend WithEvents CjTextBox2 As dllLihe_cj.cjTextBox
    Friend WithEvents CjLabel2 As dllLihe_cj.cjLabel
    Friend WithEvents CjTextBox1 As dllLihe_cj.cjTextBox
    Friend WithEvents CjButton1 As dllLihe_cj.cjButton

End Class
