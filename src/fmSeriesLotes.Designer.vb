<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class fmSeriesLotes
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private mainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents btnAceptar As System.Windows.Forms.Button
    Friend WithEvents dtpFecha As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblFecha As System.Windows.Forms.Label
    Friend WithEvents lblLoteSerie As System.Windows.Forms.Label
    Friend WithEvents eLoteSerie As System.Windows.Forms.TextBox
    Friend WithEvents eSeguimiento As System.Windows.Forms.TextBox
    Friend WithEvents eClave As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.mainMenu1 = New System.Windows.Forms.MainMenu
        Me.btnAceptar = New System.Windows.Forms.Button
        Me.dtpFecha = New System.Windows.Forms.DateTimePicker
        Me.lblFecha = New System.Windows.Forms.Label
        Me.lblLoteSerie = New System.Windows.Forms.Label
        Me.eLoteSerie = New System.Windows.Forms.TextBox
        Me.eSeguimiento = New System.Windows.Forms.TextBox
        Me.eClave = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'btnAceptar
        '
        Me.btnAceptar.Location = New System.Drawing.Point(50, 185)
        Me.btnAceptar.Name = "btnAceptar"
        Me.btnAceptar.Size = New System.Drawing.Size(151, 41)
        Me.btnAceptar.TabIndex = 2
        Me.btnAceptar.Text = "Aceptar"
        Me.btnAceptar.Visible = False
        '
        'dtpFecha
        '
        Me.dtpFecha.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular)
        Me.dtpFecha.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpFecha.Location = New System.Drawing.Point(4, 126)
        Me.dtpFecha.Name = "dtpFecha"
        Me.dtpFecha.Size = New System.Drawing.Size(128, 27)
        Me.dtpFecha.TabIndex = 14
        Me.dtpFecha.Visible = False
        '
        'lblFecha
        '
        Me.lblFecha.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblFecha.Location = New System.Drawing.Point(21, 109)
        Me.lblFecha.Name = "lblFecha"
        Me.lblFecha.Size = New System.Drawing.Size(199, 17)
        Me.lblFecha.Text = "Fecha:"
        '
        'lblLoteSerie
        '
        Me.lblLoteSerie.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblLoteSerie.Location = New System.Drawing.Point(21, 48)
        Me.lblLoteSerie.Name = "lblLoteSerie"
        Me.lblLoteSerie.Size = New System.Drawing.Size(199, 17)
        Me.lblLoteSerie.Text = "No de serie: "
        '
        'eLoteSerie
        '
        Me.eLoteSerie.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular)
        Me.eLoteSerie.Location = New System.Drawing.Point(4, 65)
        Me.eLoteSerie.MaxLength = 20
        Me.eLoteSerie.Name = "eLoteSerie"
        Me.eLoteSerie.Size = New System.Drawing.Size(229, 26)
        Me.eLoteSerie.TabIndex = 13
        '
        'eSeguimiento
        '
        Me.eSeguimiento.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular)
        Me.eSeguimiento.Location = New System.Drawing.Point(197, 126)
        Me.eSeguimiento.Name = "eSeguimiento"
        Me.eSeguimiento.Size = New System.Drawing.Size(23, 26)
        Me.eSeguimiento.TabIndex = 18
        Me.eSeguimiento.Visible = False
        '
        'eClave
        '
        Me.eClave.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular)
        Me.eClave.Location = New System.Drawing.Point(197, 94)
        Me.eClave.Name = "eClave"
        Me.eClave.Size = New System.Drawing.Size(23, 26)
        Me.eClave.TabIndex = 21
        Me.eClave.Visible = False
        '
        'fmSeriesLotes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.eClave)
        Me.Controls.Add(Me.eSeguimiento)
        Me.Controls.Add(Me.dtpFecha)
        Me.Controls.Add(Me.lblFecha)
        Me.Controls.Add(Me.lblLoteSerie)
        Me.Controls.Add(Me.eLoteSerie)
        Me.Controls.Add(Me.btnAceptar)
        Me.KeyPreview = True
        Me.Menu = Me.mainMenu1
        Me.Name = "fmSeriesLotes"
        Me.Text = "Seguimiento"
        Me.ResumeLayout(False)

    End Sub

End Class
