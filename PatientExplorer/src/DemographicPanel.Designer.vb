<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DemographicPanel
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DemographicPanel))
        Dim MiddleNameLabel As System.Windows.Forms.Label
        Dim SexLabel As System.Windows.Forms.Label
        Dim PersonalHealthNoLabel As System.Windows.Forms.Label
        Dim StreetLabel As System.Windows.Forms.Label
        Dim CityLabel As System.Windows.Forms.Label
        Dim EMailLabel As System.Windows.Forms.Label
        Dim CellPhoneLabel As System.Windows.Forms.Label
        Dim WorkPhoneLabel As System.Windows.Forms.Label
        Dim HomePhoneLabel As System.Windows.Forms.Label
        Dim CountryLabel As System.Windows.Forms.Label
        Dim ProvinceLabel As System.Windows.Forms.Label
        Dim Label2 As System.Windows.Forms.Label
        Dim Label3 As System.Windows.Forms.Label
        Me.StreetTextBox = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lblBirthDate = New System.Windows.Forms.Label()
        Me.lblFirstName = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblLastName = New System.Windows.Forms.Label()
        Me.EMailTextBox = New System.Windows.Forms.TextBox()
        Me.ProvinceTextBox = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.lblPostalCode = New System.Windows.Forms.Label()
        Me.CellPhoneTextBox = New System.Windows.Forms.TextBox()
        Me.WorkPhoneTextBox = New System.Windows.Forms.TextBox()
        Me.HomePhoneTextBox = New System.Windows.Forms.TextBox()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.PostalCodeTextBox = New FenraLix.PostalCodeBox()
        Me.CityTextBox = New FenraLix.CapTextBox()
        Me.CountryTextBox = New FenraLix.CapTextBox()
        Me.IdentifierTextBox = New FenraLix.PHNBox()
        Me.FileNoTextbox = New FenraLix.TextBox()
        Me.PatientAbbrevTextbox = New FenraLix.TextBox()
        Me.SexOptions = New PatientExplorer.GenderBox()
        Me.FullNameTextBox = New FenraLix.CapTextBox()
        Me.LastNameTextBox = New FenraLix.CapTextBox()
        Me.FirstNameTextBox = New FenraLix.CapTextBox()
        Me.MiddleNameTextBox = New FenraLix.CapTextBox()
        Me.BirthDateDateTimePicker = New FenraLix.DatePicker()
        MiddleNameLabel = New System.Windows.Forms.Label()
        SexLabel = New System.Windows.Forms.Label()
        PersonalHealthNoLabel = New System.Windows.Forms.Label()
        StreetLabel = New System.Windows.Forms.Label()
        CityLabel = New System.Windows.Forms.Label()
        EMailLabel = New System.Windows.Forms.Label()
        CellPhoneLabel = New System.Windows.Forms.Label()
        WorkPhoneLabel = New System.Windows.Forms.Label()
        HomePhoneLabel = New System.Windows.Forms.Label()
        CountryLabel = New System.Windows.Forms.Label()
        ProvinceLabel = New System.Windows.Forms.Label()
        Label2 = New System.Windows.Forms.Label()
        Label3 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MiddleNameLabel
        '
        resources.ApplyResources(MiddleNameLabel, "MiddleNameLabel")
        MiddleNameLabel.Name = "MiddleNameLabel"
        '
        'SexLabel
        '
        resources.ApplyResources(SexLabel, "SexLabel")
        SexLabel.Name = "SexLabel"
        '
        'PersonalHealthNoLabel
        '
        resources.ApplyResources(PersonalHealthNoLabel, "PersonalHealthNoLabel")
        PersonalHealthNoLabel.Name = "PersonalHealthNoLabel"
        '
        'StreetLabel
        '
        resources.ApplyResources(StreetLabel, "StreetLabel")
        StreetLabel.Name = "StreetLabel"
        '
        'CityLabel
        '
        resources.ApplyResources(CityLabel, "CityLabel")
        CityLabel.Name = "CityLabel"
        '
        'EMailLabel
        '
        resources.ApplyResources(EMailLabel, "EMailLabel")
        EMailLabel.Name = "EMailLabel"
        '
        'CellPhoneLabel
        '
        resources.ApplyResources(CellPhoneLabel, "CellPhoneLabel")
        CellPhoneLabel.Name = "CellPhoneLabel"
        '
        'WorkPhoneLabel
        '
        resources.ApplyResources(WorkPhoneLabel, "WorkPhoneLabel")
        WorkPhoneLabel.Name = "WorkPhoneLabel"
        '
        'HomePhoneLabel
        '
        resources.ApplyResources(HomePhoneLabel, "HomePhoneLabel")
        HomePhoneLabel.Name = "HomePhoneLabel"
        '
        'CountryLabel
        '
        resources.ApplyResources(CountryLabel, "CountryLabel")
        CountryLabel.Name = "CountryLabel"
        '
        'ProvinceLabel
        '
        resources.ApplyResources(ProvinceLabel, "ProvinceLabel")
        ProvinceLabel.Name = "ProvinceLabel"
        '
        'Label2
        '
        resources.ApplyResources(Label2, "Label2")
        Label2.Name = "Label2"
        '
        'Label3
        '
        resources.ApplyResources(Label3, "Label3")
        Label3.Name = "Label3"
        '
        'StreetTextBox
        '
        resources.ApplyResources(Me.StreetTextBox, "StreetTextBox")
        Me.StreetTextBox.Name = "StreetTextBox"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(PersonalHealthNoLabel)
        Me.GroupBox1.Controls.Add(Me.IdentifierTextBox)
        Me.GroupBox1.Controls.Add(Me.FileNoTextbox)
        Me.GroupBox1.Controls.Add(Me.PatientAbbrevTextbox)
        Me.GroupBox1.Controls.Add(Me.lblBirthDate)
        Me.GroupBox1.Controls.Add(Me.lblFirstName)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.lblLastName)
        Me.GroupBox1.Controls.Add(Me.SexOptions)
        Me.GroupBox1.Controls.Add(Me.FullNameTextBox)
        Me.GroupBox1.Controls.Add(Me.LastNameTextBox)
        Me.GroupBox1.Controls.Add(Label3)
        Me.GroupBox1.Controls.Add(Label2)
        Me.GroupBox1.Controls.Add(MiddleNameLabel)
        Me.GroupBox1.Controls.Add(Me.FirstNameTextBox)
        Me.GroupBox1.Controls.Add(Me.MiddleNameTextBox)
        Me.GroupBox1.Controls.Add(SexLabel)
        Me.GroupBox1.Controls.Add(Me.BirthDateDateTimePicker)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'lblBirthDate
        '
        resources.ApplyResources(Me.lblBirthDate, "lblBirthDate")
        Me.lblBirthDate.Name = "lblBirthDate"
        '
        'lblFirstName
        '
        resources.ApplyResources(Me.lblFirstName, "lblFirstName")
        Me.lblFirstName.Name = "lblFirstName"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.ForeColor = System.Drawing.Color.Red
        Me.Label9.Name = "Label9"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.ForeColor = System.Drawing.Color.Red
        Me.Label8.Name = "Label8"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.ForeColor = System.Drawing.Color.Red
        Me.Label7.Name = "Label7"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.ForeColor = System.Drawing.Color.Red
        Me.Label6.Name = "Label6"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.ForeColor = System.Drawing.Color.Red
        Me.Label5.Name = "Label5"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.ForeColor = System.Drawing.Color.Red
        Me.Label4.Name = "Label4"
        '
        'lblLastName
        '
        resources.ApplyResources(Me.lblLastName, "lblLastName")
        Me.lblLastName.Name = "lblLastName"
        '
        'EMailTextBox
        '
        resources.ApplyResources(Me.EMailTextBox, "EMailTextBox")
        Me.EMailTextBox.Name = "EMailTextBox"
        '
        'ProvinceTextBox
        '
        resources.ApplyResources(Me.ProvinceTextBox, "ProvinceTextBox")
        Me.ProvinceTextBox.Name = "ProvinceTextBox"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lblPostalCode)
        Me.GroupBox2.Controls.Add(Me.CellPhoneTextBox)
        Me.GroupBox2.Controls.Add(Me.WorkPhoneTextBox)
        Me.GroupBox2.Controls.Add(Me.PostalCodeTextBox)
        Me.GroupBox2.Controls.Add(Me.HomePhoneTextBox)
        Me.GroupBox2.Controls.Add(Me.StreetTextBox)
        Me.GroupBox2.Controls.Add(StreetLabel)
        Me.GroupBox2.Controls.Add(CityLabel)
        Me.GroupBox2.Controls.Add(Me.CityTextBox)
        Me.GroupBox2.Controls.Add(Me.EMailTextBox)
        Me.GroupBox2.Controls.Add(EMailLabel)
        Me.GroupBox2.Controls.Add(CellPhoneLabel)
        Me.GroupBox2.Controls.Add(WorkPhoneLabel)
        Me.GroupBox2.Controls.Add(HomePhoneLabel)
        Me.GroupBox2.Controls.Add(CountryLabel)
        Me.GroupBox2.Controls.Add(ProvinceLabel)
        Me.GroupBox2.Controls.Add(Me.CountryTextBox)
        Me.GroupBox2.Controls.Add(Me.ProvinceTextBox)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'lblPostalCode
        '
        resources.ApplyResources(Me.lblPostalCode, "lblPostalCode")
        Me.lblPostalCode.Name = "lblPostalCode"
        '
        'CellPhoneTextBox
        '
        resources.ApplyResources(Me.CellPhoneTextBox, "CellPhoneTextBox")
        Me.CellPhoneTextBox.Name = "CellPhoneTextBox"
        '
        'WorkPhoneTextBox
        '
        resources.ApplyResources(Me.WorkPhoneTextBox, "WorkPhoneTextBox")
        Me.WorkPhoneTextBox.Name = "WorkPhoneTextBox"
        '
        'HomePhoneTextBox
        '
        resources.ApplyResources(Me.HomePhoneTextBox, "HomePhoneTextBox")
        Me.HomePhoneTextBox.Name = "HomePhoneTextBox"
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.ForeColor = System.Drawing.Color.Red
        Me.Label10.Name = "Label10"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'PostalCodeTextBox
        '
        Me.PostalCodeTextBox.CodeType = FenraLix.PostalCodeBox.PostalCodeTypes.Postal
        resources.ApplyResources(Me.PostalCodeTextBox, "PostalCodeTextBox")
        Me.PostalCodeTextBox.Name = "PostalCodeTextBox"
        '
        'CityTextBox
        '
        resources.ApplyResources(Me.CityTextBox, "CityTextBox")
        Me.CityTextBox.Name = "CityTextBox"
        '
        'CountryTextBox
        '
        resources.ApplyResources(Me.CountryTextBox, "CountryTextBox")
        Me.CountryTextBox.Name = "CountryTextBox"
        '
        'IdentifierTextBox
        '
        Me.IdentifierTextBox.IsPHN = False
        resources.ApplyResources(Me.IdentifierTextBox, "IdentifierTextBox")
        Me.IdentifierTextBox.Name = "IdentifierTextBox"
        '
        'FileNoTextbox
        '
        resources.ApplyResources(Me.FileNoTextbox, "FileNoTextbox")
        Me.FileNoTextbox.Name = "FileNoTextbox"
        Me.FileNoTextbox.PrintUnderLine = True
        '
        'PatientAbbrevTextbox
        '
        resources.ApplyResources(Me.PatientAbbrevTextbox, "PatientAbbrevTextbox")
        Me.PatientAbbrevTextbox.Name = "PatientAbbrevTextbox"
        Me.PatientAbbrevTextbox.PrintUnderLine = True
        '
        'SexOptions
        '
        resources.ApplyResources(Me.SexOptions, "SexOptions")
        Me.SexOptions.Name = "SexOptions"
        Me.SexOptions.Value = ""
        '
        'FullNameTextBox
        '
        resources.ApplyResources(Me.FullNameTextBox, "FullNameTextBox")
        Me.FullNameTextBox.Name = "FullNameTextBox"
        '
        'LastNameTextBox
        '
        resources.ApplyResources(Me.LastNameTextBox, "LastNameTextBox")
        Me.LastNameTextBox.Name = "LastNameTextBox"
        '
        'FirstNameTextBox
        '
        resources.ApplyResources(Me.FirstNameTextBox, "FirstNameTextBox")
        Me.FirstNameTextBox.Name = "FirstNameTextBox"
        '
        'MiddleNameTextBox
        '
        resources.ApplyResources(Me.MiddleNameTextBox, "MiddleNameTextBox")
        Me.MiddleNameTextBox.Name = "MiddleNameTextBox"
        '
        'BirthDateDateTimePicker
        '
        resources.ApplyResources(Me.BirthDateDateTimePicker, "BirthDateDateTimePicker")
        Me.BirthDateDateTimePicker.Name = "BirthDateDateTimePicker"
        '
        'DemographicPanel
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label11)
        Me.Name = "DemographicPanel"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SexOptions As PatientExplorer.GenderBox
    Friend WithEvents StreetTextBox As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents IdentifierTextBox As FenraLix.PHNBox
    Friend WithEvents LastNameTextBox As FenraLix.CapTextBox
    Friend WithEvents FirstNameTextBox As FenraLix.CapTextBox
    Friend WithEvents MiddleNameTextBox As FenraLix.CapTextBox
    Friend WithEvents BirthDateDateTimePicker As FenraLix.DatePicker
    Friend WithEvents CityTextBox As FenraLix.CapTextBox
    Friend WithEvents EMailTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CountryTextBox As FenraLix.CapTextBox
    Friend WithEvents ProvinceTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CellPhoneTextBox As System.Windows.Forms.TextBox
    Friend WithEvents WorkPhoneTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PostalCodeTextBox As FenraLix.PostalCodeBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents HomePhoneTextBox As System.Windows.Forms.TextBox
    Friend WithEvents lblLastName As System.Windows.Forms.Label
    Friend WithEvents lblFirstName As System.Windows.Forms.Label
    Friend WithEvents lblBirthDate As System.Windows.Forms.Label
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents lblPostalCode As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents FullNameTextBox As FenraLix.CapTextBox
    Friend WithEvents FileNoTextbox As FenraLix.TextBox
    Friend WithEvents PatientAbbrevTextbox As FenraLix.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label

End Class
