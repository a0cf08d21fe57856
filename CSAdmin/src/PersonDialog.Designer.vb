<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PersonDialog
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
        Me.components = New System.ComponentModel.Container()
        Dim PhysicianCodeLabel As System.Windows.Forms.Label
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PersonDialog))
        Dim PersonTitleLabel As System.Windows.Forms.Label
        Dim PersonFirstNameLabel As System.Windows.Forms.Label
        Dim PersonLastNameLabel As System.Windows.Forms.Label
        Dim PersonMiddleNameLabel As System.Windows.Forms.Label
        Dim Address1Label As System.Windows.Forms.Label
        Dim CityLabel As System.Windows.Forms.Label
        Dim ProvinceLabel As System.Windows.Forms.Label
        Dim CountryLabel As System.Windows.Forms.Label
        Dim PostalCodeLabel As System.Windows.Forms.Label
        Dim FaxLabel As System.Windows.Forms.Label
        Dim PhoneLabel As System.Windows.Forms.Label
        Dim EMailLabel As System.Windows.Forms.Label
        Dim Label1 As System.Windows.Forms.Label
        Dim Label2 As System.Windows.Forms.Label
        Dim Label3 As System.Windows.Forms.Label
        Dim Label4 As System.Windows.Forms.Label
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.PhysicianCodeTextBox = New System.Windows.Forms.TextBox()
        Me.ATPersonBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.ATPersonDataSet = New CSAdmin.ATPersonDataSet()
        Me.PersonTitleTextBox = New System.Windows.Forms.TextBox()
        Me.PersonFirstNameTextBox = New System.Windows.Forms.TextBox()
        Me.PersonLastNameTextBox = New System.Windows.Forms.TextBox()
        Me.PersonMiddleNameTextBox = New System.Windows.Forms.TextBox()
        Me.Address1TextBox = New System.Windows.Forms.TextBox()
        Me.Address2TextBox = New System.Windows.Forms.TextBox()
        Me.Address3TextBox = New System.Windows.Forms.TextBox()
        Me.CityTextBox = New System.Windows.Forms.TextBox()
        Me.ProvinceTextBox = New System.Windows.Forms.TextBox()
        Me.CountryTextBox = New System.Windows.Forms.TextBox()
        Me.PostalCodeTextBox = New FenraLix.PostalCodeBox()
        Me.FaxTextBox = New FenraLix.PhoneBox()
        Me.PhoneTextBox = New FenraLix.PhoneBox()
        Me.EMailTextBox = New System.Windows.Forms.TextBox()
        Me.RowIsActiveCheckBox = New System.Windows.Forms.CheckBox()
        Me.ATPersonTableAdapter = New CSAdmin.ATPersonDataSetTableAdapters.ATPersonTableAdapter()
        Me.TableAdapterManager = New CSAdmin.ATPersonDataSetTableAdapters.TableAdapterManager()
        Me.DisplayNameTextBox = New System.Windows.Forms.TextBox()
        Me.ShortDisplayNameTextBox = New System.Windows.Forms.TextBox()
        Me.chkAddressLocked = New System.Windows.Forms.CheckBox()
        Me.ctlPersonType = New CSAdmin.PersonTypeOptionBox()
        PhysicianCodeLabel = New System.Windows.Forms.Label()
        PersonTitleLabel = New System.Windows.Forms.Label()
        PersonFirstNameLabel = New System.Windows.Forms.Label()
        PersonLastNameLabel = New System.Windows.Forms.Label()
        PersonMiddleNameLabel = New System.Windows.Forms.Label()
        Address1Label = New System.Windows.Forms.Label()
        CityLabel = New System.Windows.Forms.Label()
        ProvinceLabel = New System.Windows.Forms.Label()
        CountryLabel = New System.Windows.Forms.Label()
        PostalCodeLabel = New System.Windows.Forms.Label()
        FaxLabel = New System.Windows.Forms.Label()
        PhoneLabel = New System.Windows.Forms.Label()
        EMailLabel = New System.Windows.Forms.Label()
        Label1 = New System.Windows.Forms.Label()
        Label2 = New System.Windows.Forms.Label()
        Label3 = New System.Windows.Forms.Label()
        Label4 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.ATPersonBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ATPersonDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PhysicianCodeLabel
        '
        resources.ApplyResources(PhysicianCodeLabel, "PhysicianCodeLabel")
        PhysicianCodeLabel.Name = "PhysicianCodeLabel"
        '
        'PersonTitleLabel
        '
        resources.ApplyResources(PersonTitleLabel, "PersonTitleLabel")
        PersonTitleLabel.Name = "PersonTitleLabel"
        '
        'PersonFirstNameLabel
        '
        resources.ApplyResources(PersonFirstNameLabel, "PersonFirstNameLabel")
        PersonFirstNameLabel.Name = "PersonFirstNameLabel"
        '
        'PersonLastNameLabel
        '
        resources.ApplyResources(PersonLastNameLabel, "PersonLastNameLabel")
        PersonLastNameLabel.Name = "PersonLastNameLabel"
        '
        'PersonMiddleNameLabel
        '
        resources.ApplyResources(PersonMiddleNameLabel, "PersonMiddleNameLabel")
        PersonMiddleNameLabel.Name = "PersonMiddleNameLabel"
        '
        'Address1Label
        '
        resources.ApplyResources(Address1Label, "Address1Label")
        Address1Label.Name = "Address1Label"
        '
        'CityLabel
        '
        resources.ApplyResources(CityLabel, "CityLabel")
        CityLabel.Name = "CityLabel"
        '
        'ProvinceLabel
        '
        resources.ApplyResources(ProvinceLabel, "ProvinceLabel")
        ProvinceLabel.Name = "ProvinceLabel"
        '
        'CountryLabel
        '
        resources.ApplyResources(CountryLabel, "CountryLabel")
        CountryLabel.Name = "CountryLabel"
        '
        'PostalCodeLabel
        '
        resources.ApplyResources(PostalCodeLabel, "PostalCodeLabel")
        PostalCodeLabel.Name = "PostalCodeLabel"
        '
        'FaxLabel
        '
        resources.ApplyResources(FaxLabel, "FaxLabel")
        FaxLabel.Name = "FaxLabel"
        '
        'PhoneLabel
        '
        resources.ApplyResources(PhoneLabel, "PhoneLabel")
        PhoneLabel.Name = "PhoneLabel"
        '
        'EMailLabel
        '
        resources.ApplyResources(EMailLabel, "EMailLabel")
        EMailLabel.Name = "EMailLabel"
        '
        'Label1
        '
        resources.ApplyResources(Label1, "Label1")
        Label1.Name = "Label1"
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
        'Label4
        '
        resources.ApplyResources(Label4, "Label4")
        Label4.Name = "Label4"
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.btnOK, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnCancel, 1, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Name = "btnOK"
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Name = "btnCancel"
        '
        'PhysicianCodeTextBox
        '
        resources.ApplyResources(Me.PhysicianCodeTextBox, "PhysicianCodeTextBox")
        Me.PhysicianCodeTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.ATPersonBindingSource, "PhysicianCode", True))
        Me.PhysicianCodeTextBox.Name = "PhysicianCodeTextBox"
        '
        'ATPersonBindingSource
        '
        Me.ATPersonBindingSource.DataMember = "ATPerson"
        Me.ATPersonBindingSource.DataSource = Me.ATPersonDataSet
        '
        'ATPersonDataSet
        '
        Me.ATPersonDataSet.DataSetName = "ATPersonDataSet"
        Me.ATPersonDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'PersonTitleTextBox
        '
        resources.ApplyResources(Me.PersonTitleTextBox, "PersonTitleTextBox")
        Me.PersonTitleTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.ATPersonBindingSource, "PersonTitle", True))
        Me.PersonTitleTextBox.Name = "PersonTitleTextBox"
        '
        'PersonFirstNameTextBox
        '
        resources.ApplyResources(Me.PersonFirstNameTextBox, "PersonFirstNameTextBox")
        Me.PersonFirstNameTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.ATPersonBindingSource, "PersonFirstName", True))
        Me.PersonFirstNameTextBox.Name = "PersonFirstNameTextBox"
        '
        'PersonLastNameTextBox
        '
        resources.ApplyResources(Me.PersonLastNameTextBox, "PersonLastNameTextBox")
        Me.PersonLastNameTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.ATPersonBindingSource, "PersonLastName", True))
        Me.PersonLastNameTextBox.Name = "PersonLastNameTextBox"
        '
        'PersonMiddleNameTextBox
        '
        resources.ApplyResources(Me.PersonMiddleNameTextBox, "PersonMiddleNameTextBox")
        Me.PersonMiddleNameTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.ATPersonBindingSource, "PersonMiddleName", True))
        Me.PersonMiddleNameTextBox.Name = "PersonMiddleNameTextBox"
        '
        'Address1TextBox
        '
        resources.ApplyResources(Me.Address1TextBox, "Address1TextBox")
        Me.Address1TextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.ATPersonBindingSource, "Address1", True))
        Me.Address1TextBox.Name = "Address1TextBox"
        '
        'Address2TextBox
        '
        resources.ApplyResources(Me.Address2TextBox, "Address2TextBox")
        Me.Address2TextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.ATPersonBindingSource, "Address2", True))
        Me.Address2TextBox.Name = "Address2TextBox"
        '
        'Address3TextBox
        '
        resources.ApplyResources(Me.Address3TextBox, "Address3TextBox")
        Me.Address3TextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.ATPersonBindingSource, "Address3", True))
        Me.Address3TextBox.Name = "Address3TextBox"
        '
        'CityTextBox
        '
        resources.ApplyResources(Me.CityTextBox, "CityTextBox")
        Me.CityTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.ATPersonBindingSource, "City", True))
        Me.CityTextBox.Name = "CityTextBox"
        '
        'ProvinceTextBox
        '
        resources.ApplyResources(Me.ProvinceTextBox, "ProvinceTextBox")
        Me.ProvinceTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.ATPersonBindingSource, "Province", True))
        Me.ProvinceTextBox.Name = "ProvinceTextBox"
        '
        'CountryTextBox
        '
        resources.ApplyResources(Me.CountryTextBox, "CountryTextBox")
        Me.CountryTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.ATPersonBindingSource, "Country", True))
        Me.CountryTextBox.Name = "CountryTextBox"
        '
        'PostalCodeTextBox
        '
        resources.ApplyResources(Me.PostalCodeTextBox, "PostalCodeTextBox")
        Me.PostalCodeTextBox.CodeType = FenraLix.PostalCodeBox.PostalCodeTypes.Alphanumeric
        Me.PostalCodeTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.ATPersonBindingSource, "PostalCode", True))
        Me.PostalCodeTextBox.Name = "PostalCodeTextBox"
        '
        'FaxTextBox
        '
        resources.ApplyResources(Me.FaxTextBox, "FaxTextBox")
        Me.FaxTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.ATPersonBindingSource, "Fax", True))
        Me.FaxTextBox.Name = "FaxTextBox"
        '
        'PhoneTextBox
        '
        resources.ApplyResources(Me.PhoneTextBox, "PhoneTextBox")
        Me.PhoneTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.ATPersonBindingSource, "Phone", True))
        Me.PhoneTextBox.Name = "PhoneTextBox"
        '
        'EMailTextBox
        '
        resources.ApplyResources(Me.EMailTextBox, "EMailTextBox")
        Me.EMailTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.ATPersonBindingSource, "EMail", True))
        Me.EMailTextBox.Name = "EMailTextBox"
        '
        'RowIsActiveCheckBox
        '
        resources.ApplyResources(Me.RowIsActiveCheckBox, "RowIsActiveCheckBox")
        Me.RowIsActiveCheckBox.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.ATPersonBindingSource, "RowIsActive", True))
        Me.RowIsActiveCheckBox.Name = "RowIsActiveCheckBox"
        Me.RowIsActiveCheckBox.UseVisualStyleBackColor = True
        '
        'ATPersonTableAdapter
        '
        Me.ATPersonTableAdapter.ClearBeforeFill = True
        '
        'TableAdapterManager
        '
        Me.TableAdapterManager.ATPersonTableAdapter = Me.ATPersonTableAdapter
        Me.TableAdapterManager.BackupDataSetBeforeUpdate = False
        Me.TableAdapterManager.UpdateOrder = CSAdmin.ATPersonDataSetTableAdapters.TableAdapterManager.UpdateOrderOption.InsertUpdateDelete
        '
        'DisplayNameTextBox
        '
        resources.ApplyResources(Me.DisplayNameTextBox, "DisplayNameTextBox")
        Me.DisplayNameTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.ATPersonBindingSource, "DisplayName", True))
        Me.DisplayNameTextBox.Name = "DisplayNameTextBox"
        '
        'ShortDisplayNameTextBox
        '
        resources.ApplyResources(Me.ShortDisplayNameTextBox, "ShortDisplayNameTextBox")
        Me.ShortDisplayNameTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.ATPersonBindingSource, "ShortDisplayName", True))
        Me.ShortDisplayNameTextBox.Name = "ShortDisplayNameTextBox"
        '
        'chkAddressLocked
        '
        resources.ApplyResources(Me.chkAddressLocked, "chkAddressLocked")
        Me.chkAddressLocked.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.ATPersonBindingSource, "AddressLock", True))
        Me.chkAddressLocked.Name = "chkAddressLocked"
        Me.chkAddressLocked.UseVisualStyleBackColor = True
        '
        'ctlPersonType
        '
        resources.ApplyResources(Me.ctlPersonType, "ctlPersonType")
        Me.ctlPersonType.DataBindings.Add(New System.Windows.Forms.Binding("Value", Me.ATPersonBindingSource, "PersonTypeID", True))
        Me.ctlPersonType.Name = "ctlPersonType"
        '
        'PersonDialog
        '
        Me.AcceptButton = Me.btnOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.ctlPersonType)
        Me.Controls.Add(Me.chkAddressLocked)
        Me.Controls.Add(Label1)
        Me.Controls.Add(PhysicianCodeLabel)
        Me.Controls.Add(Me.PhysicianCodeTextBox)
        Me.Controls.Add(Label4)
        Me.Controls.Add(PersonTitleLabel)
        Me.Controls.Add(Me.PersonTitleTextBox)
        Me.Controls.Add(PersonFirstNameLabel)
        Me.Controls.Add(Me.PersonFirstNameTextBox)
        Me.Controls.Add(PersonLastNameLabel)
        Me.Controls.Add(Me.PersonLastNameTextBox)
        Me.Controls.Add(Label3)
        Me.Controls.Add(Label2)
        Me.Controls.Add(PersonMiddleNameLabel)
        Me.Controls.Add(Me.ShortDisplayNameTextBox)
        Me.Controls.Add(Me.DisplayNameTextBox)
        Me.Controls.Add(Me.PersonMiddleNameTextBox)
        Me.Controls.Add(Address1Label)
        Me.Controls.Add(Me.Address1TextBox)
        Me.Controls.Add(Me.Address2TextBox)
        Me.Controls.Add(Me.Address3TextBox)
        Me.Controls.Add(CityLabel)
        Me.Controls.Add(Me.CityTextBox)
        Me.Controls.Add(ProvinceLabel)
        Me.Controls.Add(Me.ProvinceTextBox)
        Me.Controls.Add(CountryLabel)
        Me.Controls.Add(Me.CountryTextBox)
        Me.Controls.Add(PostalCodeLabel)
        Me.Controls.Add(Me.PostalCodeTextBox)
        Me.Controls.Add(FaxLabel)
        Me.Controls.Add(Me.FaxTextBox)
        Me.Controls.Add(PhoneLabel)
        Me.Controls.Add(Me.PhoneTextBox)
        Me.Controls.Add(EMailLabel)
        Me.Controls.Add(Me.EMailTextBox)
        Me.Controls.Add(Me.RowIsActiveCheckBox)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PersonDialog"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.ATPersonBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ATPersonDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents ATPersonDataSet As CSAdmin.ATPersonDataSet
    Friend WithEvents ATPersonBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents ATPersonTableAdapter As CSAdmin.ATPersonDataSetTableAdapters.ATPersonTableAdapter
    Friend WithEvents TableAdapterManager As CSAdmin.ATPersonDataSetTableAdapters.TableAdapterManager
    Friend WithEvents PhysicianCodeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PersonTitleTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PersonFirstNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PersonLastNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PersonMiddleNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Address1TextBox As System.Windows.Forms.TextBox
    Friend WithEvents Address2TextBox As System.Windows.Forms.TextBox
    Friend WithEvents Address3TextBox As System.Windows.Forms.TextBox
    Friend WithEvents CityTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ProvinceTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CountryTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PostalCodeTextBox As FenraLix.PostalCodeBox
    Friend WithEvents FaxTextBox As FenraLix.PhoneBox
    Friend WithEvents PhoneTextBox As FenraLix.PhoneBox
    Friend WithEvents EMailTextBox As System.Windows.Forms.TextBox
    Friend WithEvents RowIsActiveCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents DisplayNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ShortDisplayNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents chkAddressLocked As System.Windows.Forms.CheckBox
    Friend WithEvents ctlPersonType As CSAdmin.PersonTypeOptionBox

End Class
