<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.imgSalvar = New System.Windows.Forms.PictureBox()
        Me.btnSalvar = New System.Windows.Forms.Button()
        Me.btnCarregar = New System.Windows.Forms.Button()
        Me.imgRecuperar = New System.Windows.Forms.PictureBox()
        Me.btnRecuperarImgBD = New System.Windows.Forms.Button()
        Me.cboImagemID = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.label3 = New System.Windows.Forms.Label()
        CType(Me.imgSalvar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgRecuperar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'imgSalvar
        '
        Me.imgSalvar.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.imgSalvar.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.imgSalvar.Location = New System.Drawing.Point(38, 29)
        Me.imgSalvar.Name = "imgSalvar"
        Me.imgSalvar.Size = New System.Drawing.Size(259, 198)
        Me.imgSalvar.TabIndex = 2
        Me.imgSalvar.TabStop = False
        '
        'btnSalvar
        '
        Me.btnSalvar.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.btnSalvar.Image = CType(resources.GetObject("btnSalvar.Image"), System.Drawing.Image)
        Me.btnSalvar.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSalvar.Location = New System.Drawing.Point(356, 160)
        Me.btnSalvar.Name = "btnSalvar"
        Me.btnSalvar.Size = New System.Drawing.Size(156, 67)
        Me.btnSalvar.TabIndex = 3
        Me.btnSalvar.Text = "Salvar imagem no banco de dados"
        Me.btnSalvar.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSalvar.UseVisualStyleBackColor = False
        '
        'btnCarregar
        '
        Me.btnCarregar.BackColor = System.Drawing.Color.Silver
        Me.btnCarregar.Image = CType(resources.GetObject("btnCarregar.Image"), System.Drawing.Image)
        Me.btnCarregar.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnCarregar.Location = New System.Drawing.Point(356, 29)
        Me.btnCarregar.Name = "btnCarregar"
        Me.btnCarregar.Size = New System.Drawing.Size(156, 70)
        Me.btnCarregar.TabIndex = 4
        Me.btnCarregar.Text = "Carregar imagem de um arquivo"
        Me.btnCarregar.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnCarregar.UseVisualStyleBackColor = False
        '
        'imgRecuperar
        '
        Me.imgRecuperar.BackColor = System.Drawing.Color.Gainsboro
        Me.imgRecuperar.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.imgRecuperar.Location = New System.Drawing.Point(38, 282)
        Me.imgRecuperar.Name = "imgRecuperar"
        Me.imgRecuperar.Size = New System.Drawing.Size(259, 198)
        Me.imgRecuperar.TabIndex = 5
        Me.imgRecuperar.TabStop = False
        '
        'btnRecuperarImgBD
        '
        Me.btnRecuperarImgBD.BackColor = System.Drawing.Color.PeachPuff
        Me.btnRecuperarImgBD.Image = CType(resources.GetObject("btnRecuperarImgBD.Image"), System.Drawing.Image)
        Me.btnRecuperarImgBD.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnRecuperarImgBD.Location = New System.Drawing.Point(356, 328)
        Me.btnRecuperarImgBD.Name = "btnRecuperarImgBD"
        Me.btnRecuperarImgBD.Size = New System.Drawing.Size(156, 68)
        Me.btnRecuperarImgBD.TabIndex = 6
        Me.btnRecuperarImgBD.Text = "Carregar imagem do banco de dados"
        Me.btnRecuperarImgBD.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnRecuperarImgBD.UseVisualStyleBackColor = False
        '
        'cboImagemID
        '
        Me.cboImagemID.BackColor = System.Drawing.SystemColors.Info
        Me.cboImagemID.FormattingEnabled = True
        Me.cboImagemID.Location = New System.Drawing.Point(356, 301)
        Me.cboImagemID.Name = "cboImagemID"
        Me.cboImagemID.Size = New System.Drawing.Size(156, 21)
        Me.cboImagemID.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(38, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(0, 13)
        Me.Label1.TabIndex = 8
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(356, 444)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(126, 13)
        Me.LinkLabel1.TabIndex = 35
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "http://www.lanvevio.net"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(356, 282)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(132, 13)
        Me.Label2.TabIndex = 36
        Me.Label2.Text = "Selecione o ID da Imagem"
        '
        'label3
        '
        Me.label3.BackColor = System.Drawing.Color.SlateGray
        Me.label3.ForeColor = System.Drawing.Color.Black
        Me.label3.Location = New System.Drawing.Point(12, 249)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(532, 5)
        Me.label3.TabIndex = 37
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.ClientSize = New System.Drawing.Size(556, 508)
        Me.Controls.Add(Me.label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cboImagemID)
        Me.Controls.Add(Me.btnRecuperarImgBD)
        Me.Controls.Add(Me.imgRecuperar)
        Me.Controls.Add(Me.btnCarregar)
        Me.Controls.Add(Me.btnSalvar)
        Me.Controls.Add(Me.imgSalvar)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Salvar e Carregar imagens de um banco de dados Access"
        CType(Me.imgSalvar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgRecuperar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private label3 As System.Windows.Forms.Label
    Friend WithEvents imgSalvar As System.Windows.Forms.PictureBox
    Friend WithEvents btnSalvar As System.Windows.Forms.Button
    Friend WithEvents btnCarregar As System.Windows.Forms.Button
    Friend WithEvents imgRecuperar As System.Windows.Forms.PictureBox
    Friend WithEvents btnRecuperarImgBD As System.Windows.Forms.Button
    Friend WithEvents cboImagemID As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents Label2 As System.Windows.Forms.Label

End Class
