<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InstitutionDialog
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
        Dim InstitutionIDLabel As System.Windows.Forms.Label
        Dim InstitutionAbbrevLabel As System.Windows.Forms.Label
        Dim InstitutionNameLabel As System.Windows.Forms.Label
        Dim InstitutionDisplayNameLabel As System.Windows.Forms.Label
        Dim Address1Label As System.Windows.Forms.Label
        Dim CityLabel As System.Windows.Forms.Label
        Dim ProvinceLabel As System.Windows.Forms.Label
        Dim PostalCodeLabel As System.Windows.Forms.Label
        Dim PhoneLabel As System.Windows.Forms.Label
        Dim FaxLabel As System.Windows.Forms.Label
        Dim Label1 As System.Windows.Forms.Label
        Dim Label2 As System.Windows.Forms.Label
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(InstitutionDialog))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.InstitutionIDLabel1 = New System.Windows.Forms.Label()
        Me.InstitutionAbbrevTextBox = New System.Windows.Forms.TextBox()
        Me.InstitutionNameTextBox = New System.Windows.Forms.TextBox()
        Me.InstitutionDisplayNameTextBox = New System.Windows.Forms.TextBox()
        Me.Address1TextBox = New System.Windows.Forms.TextBox()
        Me.Address2TextBox = New System.Windows.Forms.TextBox()
        Me.CityTextBox = New System.Windows.Forms.TextBox()
        Me.ProvinceTextBox = New System.Windows.Forms.TextBox()
        Me.PostalCodeTextBox = New System.Windows.Forms.TextBox()
        Me.PhoneTextBox = New FenraLix.PhoneBox()
        Me.FaxTextBox = New FenraLix.PhoneBox()
        Me.RowIsActiveCheckBox = New System.Windows.Forms.CheckBox()
        Me.cboCountry = New System.Windows.Forms.ComboBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.InstitutionCodeTextBox = New System.Windows.Forms.TextBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.StudiesListBox = New CSAdmin.InstitutionStudiesListBox()
        InstitutionIDLabel = New System.Windows.Forms.Label()
        InstitutionAbbrevLabel = New System.Windows.Forms.Label()
        InstitutionNameLabel = New System.Windows.Forms.Label()
        InstitutionDisplayNameLabel = New System.Windows.Forms.Label()
        Address1Label = New System.Windows.Forms.Label()
        CityLabel = New System.Windows.Forms.Label()
        ProvinceLabel = New System.Windows.Forms.Label()
        PostalCodeLabel = New System.Windows.Forms.Label()
        PhoneLabel = New System.Windows.Forms.Label()
        FaxLabel = New System.Windows.Forms.Label()
        Label1 = New System.Windows.Forms.Label()
        Label2 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'InstitutionIDLabel
        '
        resources.ApplyResources(InstitutionIDLabel, "InstitutionIDLabel")
        InstitutionIDLabel.Name = "InstitutionIDLabel"
        '
        'InstitutionAbbrevLabel
        '
        resources.ApplyResources(InstitutionAbbrevLabel, "InstitutionAbbrevLabel")
        InstitutionAbbrevLabel.Name = "InstitutionAbbrevLabel"
        '
        'InstitutionNameLabel
        '
        resources.ApplyResources(InstitutionNameLabel, "InstitutionNameLabel")
        InstitutionNameLabel.Name = "InstitutionNameLabel"
        '
        'InstitutionDisplayNameLabel
        '
        resources.ApplyResources(InstitutionDisplayNameLabel, "InstitutionDisplayNameLabel")
        InstitutionDisplayNameLabel.Name = "InstitutionDisplayNameLabel"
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
        'PostalCodeLabel
        '
        resources.ApplyResources(PostalCodeLabel, "PostalCodeLabel")
        PostalCodeLabel.Name = "PostalCodeLabel"
        '
        'PhoneLabel
        '
        resources.ApplyResources(PhoneLabel, "PhoneLabel")
        PhoneLabel.Name = "PhoneLabel"
        '
        'FaxLabel
        '
        resources.ApplyResources(FaxLabel, "FaxLabel")
        FaxLabel.Name = "FaxLabel"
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
        'InstitutionIDLabel1
        '
        resources.ApplyResources(Me.InstitutionIDLabel1, "InstitutionIDLabel1")
        Me.InstitutionIDLabel1.Name = "InstitutionIDLabel1"
        '
        'InstitutionAbbrevTextBox
        '
        resources.ApplyResources(Me.InstitutionAbbrevTextBox, "InstitutionAbbrevTextBox")
        Me.InstitutionAbbrevTextBox.Name = "InstitutionAbbrevTextBox"
        '
        'InstitutionNameTextBox
        '
        resources.ApplyResources(Me.InstitutionNameTextBox, "InstitutionNameTextBox")
        Me.InstitutionNameTextBox.Name = "InstitutionNameTextBox"
        '
        'InstitutionDisplayNameTextBox
        '
        resources.ApplyResources(Me.InstitutionDisplayNameTextBox, "InstitutionDisplayNameTextBox")
        Me.InstitutionDisplayNameTextBox.Name = "InstitutionDisplayNameTextBox"
        '
        'Address1TextBox
        '
        resources.ApplyResources(Me.Address1TextBox, "Address1TextBox")
        Me.Address1TextBox.Name = "Address1TextBox"
        '
        'Address2TextBox
        '
        resources.ApplyResources(Me.Address2TextBox, "Address2TextBox")
        Me.Address2TextBox.Name = "Address2TextBox"
        '
        'CityTextBox
        '
        resources.ApplyResources(Me.CityTextBox, "CityTextBox")
        Me.CityTextBox.Name = "CityTextBox"
        '
        'ProvinceTextBox
        '
        resources.ApplyResources(Me.ProvinceTextBox, "ProvinceTextBox")
        Me.ProvinceTextBox.Name = "ProvinceTextBox"
        '
        'PostalCodeTextBox
        '
        resources.ApplyResources(Me.PostalCodeTextBox, "PostalCodeTextBox")
        Me.PostalCodeTextBox.Name = "PostalCodeTextBox"
        '
        'PhoneTextBox
        '
        resources.ApplyResources(Me.PhoneTextBox, "PhoneTextBox")
        Me.PhoneTextBox.Name = "PhoneTextBox"
        '
        'FaxTextBox
        '
        resources.ApplyResources(Me.FaxTextBox, "FaxTextBox")
        Me.FaxTextBox.Name = "FaxTextBox"
        '
        'RowIsActiveCheckBox
        '
        resources.ApplyResources(Me.RowIsActiveCheckBox, "RowIsActiveCheckBox")
        Me.RowIsActiveCheckBox.Name = "RowIsActiveCheckBox"
        Me.RowIsActiveCheckBox.UseVisualStyleBackColor = True
        '
        'cboCountry
        '
        Me.cboCountry.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCountry.FormattingEnabled = True
        resources.ApplyResources(Me.cboCountry, "cboCountry")
        Me.cboCountry.Name = "cboCountry"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.InstitutionIDLabel1)
        Me.TabPage1.Controls.Add(Me.cboCountry)
        Me.TabPage1.Controls.Add(Me.RowIsActiveCheckBox)
        Me.TabPage1.Controls.Add(InstitutionIDLabel)
        Me.TabPage1.Controls.Add(Me.FaxTextBox)
        Me.TabPage1.Controls.Add(FaxLabel)
        Me.TabPage1.Controls.Add(Label2)
        Me.TabPage1.Controls.Add(InstitutionAbbrevLabel)
        Me.TabPage1.Controls.Add(Me.PhoneTextBox)
        Me.TabPage1.Controls.Add(Me.InstitutionCodeTextBox)
        Me.TabPage1.Controls.Add(Me.InstitutionAbbrevTextBox)
        Me.TabPage1.Controls.Add(PhoneLabel)
        Me.TabPage1.Controls.Add(InstitutionNameLabel)
        Me.TabPage1.Controls.Add(Me.PostalCodeTextBox)
        Me.TabPage1.Controls.Add(Me.InstitutionNameTextBox)
        Me.TabPage1.Controls.Add(PostalCodeLabel)
        Me.TabPage1.Controls.Add(InstitutionDisplayNameLabel)
        Me.TabPage1.Controls.Add(Me.ProvinceTextBox)
        Me.TabPage1.Controls.Add(Me.InstitutionDisplayNameTextBox)
        Me.TabPage1.Controls.Add(ProvinceLabel)
        Me.TabPage1.Controls.Add(Address1Label)
        Me.TabPage1.Controls.Add(Label1)
        Me.TabPage1.Controls.Add(Me.Address1TextBox)
        Me.TabPage1.Controls.Add(Me.CityTextBox)
        Me.TabPage1.Controls.Add(Me.Address2TextBox)
        Me.TabPage1.Controls.Add(CityLabel)
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'InstitutionCodeTextBox
        '
        resources.ApplyResources(Me.InstitutionCodeTextBox, "InstitutionCodeTextBox")
        Me.InstitutionCodeTextBox.Name = "InstitutionCodeTextBox"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.StudiesListBox)
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'StudiesListBox
        '
        Me.StudiesListBox.FormattingEnabled = True
        resources.ApplyResources(Me.StudiesListBox, "StudiesListBox")
        Me.StudiesListBox.Name = "StudiesListBox"
        '
        'InstitutionDialog
        '
        Me.AcceptButton = Me.btnOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "InstitutionDialog"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents InstitutionIDLabel1 As Label
    Friend WithEvents InstitutionAbbrevTextBox As TextBox
    Friend WithEvents InstitutionNameTextBox As TextBox
    Friend WithEvents InstitutionDisplayNameTextBox As TextBox
    Friend WithEvents Address1TextBox As TextBox
    Friend WithEvents Address2TextBox As TextBox
    Friend WithEvents CityTextBox As TextBox
    Friend WithEvents ProvinceTextBox As TextBox
    Friend WithEvents PostalCodeTextBox As TextBox
    Friend WithEvents PhoneTextBox As FenraLix.PhoneBox
    Friend WithEvents FaxTextBox As FenraLix.PhoneBox
    Friend WithEvents RowIsActiveCheckBox As CheckBox
    Friend WithEvents cboCountry As ComboBox
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents StudiesListBox As InstitutionStudiesListBox
    Friend WithEvents InstitutionCodeTextBox As TextBox
End Class
