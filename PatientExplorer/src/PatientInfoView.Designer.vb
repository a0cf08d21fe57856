<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PatientInfoView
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
        Me.components = New System.ComponentModel.Container()
        Me.PatientIdLabel1 = New System.Windows.Forms.Label()
        Me.LastNameLabel1 = New System.Windows.Forms.Label()
        Me.FirstNameLabel1 = New System.Windows.Forms.Label()
        Me.MiddleNameLabel1 = New System.Windows.Forms.Label()
        Me.SexLabel1 = New System.Windows.Forms.Label()
        Me.BirthDateLabel1 = New System.Windows.Forms.Label()
        Me.StreetLabel1 = New System.Windows.Forms.Label()
        Me.CityLabel1 = New System.Windows.Forms.Label()
        Me.ProvinceLabel1 = New System.Windows.Forms.Label()
        Me.CountryLabel1 = New System.Windows.Forms.Label()
        Me.PostalCodeLabel1 = New System.Windows.Forms.Label()
        Me.HomePhoneLabel1 = New System.Windows.Forms.Label()
        Me.WorkPhoneLabel1 = New System.Windows.Forms.Label()
        Me.PersonalHealthNoLabel1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'PatientIdLabel1
        '
        Me.PatientIdLabel1.AutoSize = True
        Me.PatientIdLabel1.Location = New System.Drawing.Point(3, 3)
        Me.PatientIdLabel1.Name = "PatientIdLabel1"
        Me.PatientIdLabel1.Size = New System.Drawing.Size(39, 13)
        Me.PatientIdLabel1.TabIndex = 0
        Me.PatientIdLabel1.Text = "Label1"
        '
        'LastNameLabel1
        '
        Me.LastNameLabel1.AutoSize = True
        Me.LastNameLabel1.Location = New System.Drawing.Point(3, 26)
        Me.LastNameLabel1.Name = "LastNameLabel1"
        Me.LastNameLabel1.Size = New System.Drawing.Size(39, 13)
        Me.LastNameLabel1.TabIndex = 1
        Me.LastNameLabel1.Text = "Label1"
        '
        'FirstNameLabel1
        '
        Me.FirstNameLabel1.AutoSize = True
        Me.FirstNameLabel1.Location = New System.Drawing.Point(3, 49)
        Me.FirstNameLabel1.Name = "FirstNameLabel1"
        Me.FirstNameLabel1.Size = New System.Drawing.Size(39, 13)
        Me.FirstNameLabel1.TabIndex = 2
        Me.FirstNameLabel1.Text = "Label1"
        '
        'MiddleNameLabel1
        '
        Me.MiddleNameLabel1.AutoSize = True
        Me.MiddleNameLabel1.Location = New System.Drawing.Point(3, 72)
        Me.MiddleNameLabel1.Name = "MiddleNameLabel1"
        Me.MiddleNameLabel1.Size = New System.Drawing.Size(39, 13)
        Me.MiddleNameLabel1.TabIndex = 3
        Me.MiddleNameLabel1.Text = "Label1"
        '
        'SexLabel1
        '
        Me.SexLabel1.AutoSize = True
        Me.SexLabel1.Location = New System.Drawing.Point(3, 95)
        Me.SexLabel1.Name = "SexLabel1"
        Me.SexLabel1.Size = New System.Drawing.Size(39, 13)
        Me.SexLabel1.TabIndex = 4
        Me.SexLabel1.Text = "Label1"
        '
        'BirthDateLabel1
        '
        Me.BirthDateLabel1.AutoSize = True
        Me.BirthDateLabel1.Location = New System.Drawing.Point(3, 118)
        Me.BirthDateLabel1.Name = "BirthDateLabel1"
        Me.BirthDateLabel1.Size = New System.Drawing.Size(39, 13)
        Me.BirthDateLabel1.TabIndex = 5
        Me.BirthDateLabel1.Text = "Label1"
        '
        'StreetLabel1
        '
        Me.StreetLabel1.AutoSize = True
        Me.StreetLabel1.Location = New System.Drawing.Point(3, 141)
        Me.StreetLabel1.Name = "StreetLabel1"
        Me.StreetLabel1.Size = New System.Drawing.Size(39, 13)
        Me.StreetLabel1.TabIndex = 6
        Me.StreetLabel1.Text = "Label1"
        '
        'CityLabel1
        '
        Me.CityLabel1.AutoSize = True
        Me.CityLabel1.Location = New System.Drawing.Point(3, 164)
        Me.CityLabel1.Name = "CityLabel1"
        Me.CityLabel1.Size = New System.Drawing.Size(39, 13)
        Me.CityLabel1.TabIndex = 7
        Me.CityLabel1.Text = "Label1"
        '
        'ProvinceLabel1
        '
        Me.ProvinceLabel1.AutoSize = True
        Me.ProvinceLabel1.Location = New System.Drawing.Point(3, 187)
        Me.ProvinceLabel1.Name = "ProvinceLabel1"
        Me.ProvinceLabel1.Size = New System.Drawing.Size(39, 13)
        Me.ProvinceLabel1.TabIndex = 8
        Me.ProvinceLabel1.Text = "Label1"
        '
        'CountryLabel1
        '
        Me.CountryLabel1.AutoSize = True
        Me.CountryLabel1.Location = New System.Drawing.Point(3, 210)
        Me.CountryLabel1.Name = "CountryLabel1"
        Me.CountryLabel1.Size = New System.Drawing.Size(39, 13)
        Me.CountryLabel1.TabIndex = 9
        Me.CountryLabel1.Text = "Label1"
        '
        'PostalCodeLabel1
        '
        Me.PostalCodeLabel1.AutoSize = True
        Me.PostalCodeLabel1.Location = New System.Drawing.Point(3, 233)
        Me.PostalCodeLabel1.Name = "PostalCodeLabel1"
        Me.PostalCodeLabel1.Size = New System.Drawing.Size(39, 13)
        Me.PostalCodeLabel1.TabIndex = 10
        Me.PostalCodeLabel1.Text = "Label1"
        '
        'HomePhoneLabel1
        '
        Me.HomePhoneLabel1.AutoSize = True
        Me.HomePhoneLabel1.Location = New System.Drawing.Point(3, 256)
        Me.HomePhoneLabel1.Name = "HomePhoneLabel1"
        Me.HomePhoneLabel1.Size = New System.Drawing.Size(39, 13)
        Me.HomePhoneLabel1.TabIndex = 11
        Me.HomePhoneLabel1.Text = "Label1"
        '
        'WorkPhoneLabel1
        '
        Me.WorkPhoneLabel1.AutoSize = True
        Me.WorkPhoneLabel1.Location = New System.Drawing.Point(3, 279)
        Me.WorkPhoneLabel1.Name = "WorkPhoneLabel1"
        Me.WorkPhoneLabel1.Size = New System.Drawing.Size(39, 13)
        Me.WorkPhoneLabel1.TabIndex = 12
        Me.WorkPhoneLabel1.Text = "Label1"
        '
        'PersonalHealthNoLabel1
        '
        Me.PersonalHealthNoLabel1.AutoSize = True
        Me.PersonalHealthNoLabel1.Location = New System.Drawing.Point(3, 302)
        Me.PersonalHealthNoLabel1.Name = "PersonalHealthNoLabel1"
        Me.PersonalHealthNoLabel1.Size = New System.Drawing.Size(39, 13)
        Me.PersonalHealthNoLabel1.TabIndex = 13
        Me.PersonalHealthNoLabel1.Text = "Label1"
        '
        'PatientInfoView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PatientIdLabel1)
        Me.Controls.Add(Me.LastNameLabel1)
        Me.Controls.Add(Me.FirstNameLabel1)
        Me.Controls.Add(Me.MiddleNameLabel1)
        Me.Controls.Add(Me.SexLabel1)
        Me.Controls.Add(Me.BirthDateLabel1)
        Me.Controls.Add(Me.StreetLabel1)
        Me.Controls.Add(Me.CityLabel1)
        Me.Controls.Add(Me.ProvinceLabel1)
        Me.Controls.Add(Me.CountryLabel1)
        Me.Controls.Add(Me.PostalCodeLabel1)
        Me.Controls.Add(Me.HomePhoneLabel1)
        Me.Controls.Add(Me.WorkPhoneLabel1)
        Me.Controls.Add(Me.PersonalHealthNoLabel1)
        Me.Name = "PatientInfoView"
        Me.Size = New System.Drawing.Size(171, 327)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PatientIdLabel1 As System.Windows.Forms.Label
    Friend WithEvents LastNameLabel1 As System.Windows.Forms.Label
    Friend WithEvents FirstNameLabel1 As System.Windows.Forms.Label
    Friend WithEvents MiddleNameLabel1 As System.Windows.Forms.Label
    Friend WithEvents SexLabel1 As System.Windows.Forms.Label
    Friend WithEvents BirthDateLabel1 As System.Windows.Forms.Label
    Friend WithEvents StreetLabel1 As System.Windows.Forms.Label
    Friend WithEvents CityLabel1 As System.Windows.Forms.Label
    Friend WithEvents ProvinceLabel1 As System.Windows.Forms.Label
    Friend WithEvents CountryLabel1 As System.Windows.Forms.Label
    Friend WithEvents PostalCodeLabel1 As System.Windows.Forms.Label
    Friend WithEvents HomePhoneLabel1 As System.Windows.Forms.Label
    Friend WithEvents WorkPhoneLabel1 As System.Windows.Forms.Label
    Friend WithEvents PersonalHealthNoLabel1 As System.Windows.Forms.Label
End Class
