<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class FServiceOrderHeader
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FServiceOrderHeader))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.txtContactPhone = New System.Windows.Forms.TextBox()
        Me.txtContactFirstName = New System.Windows.Forms.TextBox()
        Me.txtContactLastName = New System.Windows.Forms.TextBox()
        Me.cboShippingDestination = New System.Windows.Forms.ComboBox()
        Me.cboShippingMethod = New System.Windows.Forms.ComboBox()
        Me.cmdDeleteProduct = New System.Windows.Forms.Button()
        Me.cmdEditProduct = New System.Windows.Forms.Button()
        Me.cmdAddProduct = New System.Windows.Forms.Button()
        Me.lvwProducts = New System.Windows.Forms.ListView()
        Me._lvwProducts_ColumnHeader_1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me._lvwProducts_ColumnHeader_2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me._lvwProducts_ColumnHeader_3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me._lvwProducts_ColumnHeader_4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me._lvwProducts_ColumnHeader_5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.grpProducts = New System.Windows.Forms.GroupBox()
        Me.lblContactPhone = New System.Windows.Forms.Label()
        Me.lblContactFirstName = New System.Windows.Forms.Label()
        Me.lblContactLastName = New System.Windows.Forms.Label()
        Me.lblShipTo = New System.Windows.Forms.Label()
        Me.lblShippingMethod = New System.Windows.Forms.Label()
        Me.tbsInstallationPages = New System.Windows.Forms.TabControl()
        Me.tpOwnerInfo = New System.Windows.Forms.TabPage()
        Me.uxOwnerTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.txtOwnerFirstName = New System.Windows.Forms.TextBox()
        Me.chkInspectionRequested = New System.Windows.Forms.CheckBox()
        Me.txtOwnerLastName = New System.Windows.Forms.TextBox()
        Me.txtOwnerEmail = New System.Windows.Forms.TextBox()
        Me.lblOwnerFirstName = New System.Windows.Forms.Label()
        Me.lblOwnerEmail = New System.Windows.Forms.Label()
        Me.txtOwnerEvePhone = New System.Windows.Forms.TextBox()
        Me.lblOwnerEvePhone = New System.Windows.Forms.Label()
        Me.lblOwnerLastName = New System.Windows.Forms.Label()
        Me.txtOwnerDayPhone = New System.Windows.Forms.TextBox()
        Me.lblOwnerDayPhone = New System.Windows.Forms.Label()
        Me.tpStructureInfo = New System.Windows.Forms.TabPage()
        Me.uxHomeStructureTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.lblStructAddress = New System.Windows.Forms.Label()
        Me.txtStructPhase = New System.Windows.Forms.TextBox()
        Me.cboStructCountry = New System.Windows.Forms.ComboBox()
        Me.lblStructPhase = New System.Windows.Forms.Label()
        Me.txtStructLot = New System.Windows.Forms.TextBox()
        Me.cboStructState = New System.Windows.Forms.ComboBox()
        Me.txtStructProject = New System.Windows.Forms.TextBox()
        Me.lblStructLot = New System.Windows.Forms.Label()
        Me.cboStructZip = New System.Windows.Forms.ComboBox()
        Me.txtStructAddress = New System.Windows.Forms.TextBox()
        Me.lblStructCity = New System.Windows.Forms.Label()
        Me.lblStructProject = New System.Windows.Forms.Label()
        Me.lblStructCountry = New System.Windows.Forms.Label()
        Me.txtStructCity = New System.Windows.Forms.TextBox()
        Me.lblStructState = New System.Windows.Forms.Label()
        Me.lblStructZip = New System.Windows.Forms.Label()
        Me.tpBuilderInfo = New System.Windows.Forms.TabPage()
        Me.uxBuilderTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.txtBuilderName = New System.Windows.Forms.TextBox()
        Me.lblBuilderCellPhone = New System.Windows.Forms.Label()
        Me.txtBuilderEmail = New System.Windows.Forms.TextBox()
        Me.lblBuilderEmail = New System.Windows.Forms.Label()
        Me.txtBuilderCellPhone = New System.Windows.Forms.TextBox()
        Me.txtBuilderPhone = New System.Windows.Forms.TextBox()
        Me.lblBuilderName = New System.Windows.Forms.Label()
        Me.lblBuilderPhone = New System.Windows.Forms.Label()
        Me.uxTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.lblContactEMailAddress = New System.Windows.Forms.Label()
        Me.txtContactEMailAddress = New System.Windows.Forms.TextBox()
        Me.uxChargedServiceCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxProductsAreInstalledCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxExistingCaseCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxCaseNumberLabel = New System.Windows.Forms.Label()
        Me.uxCaseNumberTextBox = New System.Windows.Forms.TextBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.grpProducts.SuspendLayout()
        Me.tbsInstallationPages.SuspendLayout()
        Me.tpOwnerInfo.SuspendLayout()
        Me.uxOwnerTableLayoutPanel.SuspendLayout()
        Me.tpStructureInfo.SuspendLayout()
        Me.uxHomeStructureTableLayoutPanel.SuspendLayout()
        Me.tpBuilderInfo.SuspendLayout()
        Me.uxBuilderTableLayoutPanel.SuspendLayout()
        Me.uxTableLayoutPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        resources.ApplyResources(Me.cmdOK, "cmdOK")
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        resources.ApplyResources(Me.cmdCancel, "cmdCancel")
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'txtContactPhone
        '
        Me.txtContactPhone.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.txtContactPhone, "txtContactPhone")
        Me.txtContactPhone.Name = "txtContactPhone"
        '
        'txtContactFirstName
        '
        Me.txtContactFirstName.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.txtContactFirstName, "txtContactFirstName")
        Me.txtContactFirstName.Name = "txtContactFirstName"
        '
        'txtContactLastName
        '
        Me.txtContactLastName.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.txtContactLastName, "txtContactLastName")
        Me.txtContactLastName.Name = "txtContactLastName"
        '
        'cboShippingDestination
        '
        Me.cboShippingDestination.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.cboShippingDestination, "cboShippingDestination")
        Me.cboShippingDestination.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboShippingDestination.Name = "cboShippingDestination"
        '
        'cboShippingMethod
        '
        Me.cboShippingMethod.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.cboShippingMethod, "cboShippingMethod")
        Me.cboShippingMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboShippingMethod.Name = "cboShippingMethod"
        '
        'cmdDeleteProduct
        '
        Me.cmdDeleteProduct.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.cmdDeleteProduct, "cmdDeleteProduct")
        Me.cmdDeleteProduct.Name = "cmdDeleteProduct"
        Me.cmdDeleteProduct.UseVisualStyleBackColor = True
        '
        'cmdEditProduct
        '
        Me.cmdEditProduct.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.cmdEditProduct, "cmdEditProduct")
        Me.cmdEditProduct.Name = "cmdEditProduct"
        Me.cmdEditProduct.UseVisualStyleBackColor = True
        '
        'cmdAddProduct
        '
        Me.cmdAddProduct.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.cmdAddProduct, "cmdAddProduct")
        Me.cmdAddProduct.Name = "cmdAddProduct"
        Me.cmdAddProduct.UseVisualStyleBackColor = True
        '
        'lvwProducts
        '
        Me.lvwProducts.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me._lvwProducts_ColumnHeader_1, Me._lvwProducts_ColumnHeader_2, Me._lvwProducts_ColumnHeader_3, Me._lvwProducts_ColumnHeader_4, Me._lvwProducts_ColumnHeader_5})
        Me.lvwProducts.FullRowSelect = True
        Me.lvwProducts.HideSelection = False
        resources.ApplyResources(Me.lvwProducts, "lvwProducts")
        Me.lvwProducts.Name = "lvwProducts"
        Me.lvwProducts.UseCompatibleStateImageBehavior = False
        Me.lvwProducts.View = System.Windows.Forms.View.Details
        '
        '_lvwProducts_ColumnHeader_1
        '
        resources.ApplyResources(Me._lvwProducts_ColumnHeader_1, "_lvwProducts_ColumnHeader_1")
        '
        '_lvwProducts_ColumnHeader_2
        '
        resources.ApplyResources(Me._lvwProducts_ColumnHeader_2, "_lvwProducts_ColumnHeader_2")
        '
        '_lvwProducts_ColumnHeader_3
        '
        resources.ApplyResources(Me._lvwProducts_ColumnHeader_3, "_lvwProducts_ColumnHeader_3")
        '
        '_lvwProducts_ColumnHeader_4
        '
        resources.ApplyResources(Me._lvwProducts_ColumnHeader_4, "_lvwProducts_ColumnHeader_4")
        '
        '_lvwProducts_ColumnHeader_5
        '
        resources.ApplyResources(Me._lvwProducts_ColumnHeader_5, "_lvwProducts_ColumnHeader_5")
        '
        'grpProducts
        '
        resources.ApplyResources(Me.grpProducts, "grpProducts")
        Me.grpProducts.Controls.Add(Me.lvwProducts)
        Me.grpProducts.Controls.Add(Me.cmdAddProduct)
        Me.grpProducts.Controls.Add(Me.cmdEditProduct)
        Me.grpProducts.Controls.Add(Me.cmdDeleteProduct)
        Me.grpProducts.Name = "grpProducts"
        Me.grpProducts.TabStop = False
        '
        'lblContactPhone
        '
        resources.ApplyResources(Me.lblContactPhone, "lblContactPhone")
        Me.lblContactPhone.BackColor = System.Drawing.Color.Transparent
        Me.lblContactPhone.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblContactPhone.Name = "lblContactPhone"
        '
        'lblContactFirstName
        '
        resources.ApplyResources(Me.lblContactFirstName, "lblContactFirstName")
        Me.lblContactFirstName.BackColor = System.Drawing.Color.Transparent
        Me.lblContactFirstName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblContactFirstName.Name = "lblContactFirstName"
        '
        'lblContactLastName
        '
        resources.ApplyResources(Me.lblContactLastName, "lblContactLastName")
        Me.lblContactLastName.BackColor = System.Drawing.Color.Transparent
        Me.lblContactLastName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblContactLastName.Name = "lblContactLastName"
        '
        'lblShipTo
        '
        resources.ApplyResources(Me.lblShipTo, "lblShipTo")
        Me.lblShipTo.BackColor = System.Drawing.Color.Transparent
        Me.lblShipTo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblShipTo.Name = "lblShipTo"
        '
        'lblShippingMethod
        '
        resources.ApplyResources(Me.lblShippingMethod, "lblShippingMethod")
        Me.lblShippingMethod.BackColor = System.Drawing.Color.Transparent
        Me.lblShippingMethod.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblShippingMethod.Name = "lblShippingMethod"
        '
        'tbsInstallationPages
        '
        resources.ApplyResources(Me.tbsInstallationPages, "tbsInstallationPages")
        Me.tbsInstallationPages.Controls.Add(Me.tpOwnerInfo)
        Me.tbsInstallationPages.Controls.Add(Me.tpStructureInfo)
        Me.tbsInstallationPages.Controls.Add(Me.tpBuilderInfo)
        Me.tbsInstallationPages.Name = "tbsInstallationPages"
        Me.tbsInstallationPages.SelectedIndex = 0
        '
        'tpOwnerInfo
        '
        Me.tpOwnerInfo.Controls.Add(Me.uxOwnerTableLayoutPanel)
        resources.ApplyResources(Me.tpOwnerInfo, "tpOwnerInfo")
        Me.tpOwnerInfo.Name = "tpOwnerInfo"
        Me.tpOwnerInfo.UseVisualStyleBackColor = True
        '
        'uxOwnerTableLayoutPanel
        '
        resources.ApplyResources(Me.uxOwnerTableLayoutPanel, "uxOwnerTableLayoutPanel")
        Me.uxOwnerTableLayoutPanel.Controls.Add(Me.txtOwnerFirstName, 1, 0)
        Me.uxOwnerTableLayoutPanel.Controls.Add(Me.chkInspectionRequested, 1, 5)
        Me.uxOwnerTableLayoutPanel.Controls.Add(Me.txtOwnerLastName, 1, 1)
        Me.uxOwnerTableLayoutPanel.Controls.Add(Me.txtOwnerEmail, 1, 4)
        Me.uxOwnerTableLayoutPanel.Controls.Add(Me.lblOwnerFirstName, 0, 0)
        Me.uxOwnerTableLayoutPanel.Controls.Add(Me.lblOwnerEmail, 0, 4)
        Me.uxOwnerTableLayoutPanel.Controls.Add(Me.txtOwnerEvePhone, 1, 3)
        Me.uxOwnerTableLayoutPanel.Controls.Add(Me.lblOwnerEvePhone, 0, 3)
        Me.uxOwnerTableLayoutPanel.Controls.Add(Me.lblOwnerLastName, 0, 1)
        Me.uxOwnerTableLayoutPanel.Controls.Add(Me.txtOwnerDayPhone, 1, 2)
        Me.uxOwnerTableLayoutPanel.Controls.Add(Me.lblOwnerDayPhone, 0, 2)
        Me.uxOwnerTableLayoutPanel.Name = "uxOwnerTableLayoutPanel"
        '
        'txtOwnerFirstName
        '
        Me.txtOwnerFirstName.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.txtOwnerFirstName, "txtOwnerFirstName")
        Me.txtOwnerFirstName.Name = "txtOwnerFirstName"
        '
        'chkInspectionRequested
        '
        resources.ApplyResources(Me.chkInspectionRequested, "chkInspectionRequested")
        Me.chkInspectionRequested.Name = "chkInspectionRequested"
        Me.chkInspectionRequested.UseVisualStyleBackColor = True
        '
        'txtOwnerLastName
        '
        Me.txtOwnerLastName.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.txtOwnerLastName, "txtOwnerLastName")
        Me.txtOwnerLastName.Name = "txtOwnerLastName"
        '
        'txtOwnerEmail
        '
        Me.txtOwnerEmail.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.txtOwnerEmail, "txtOwnerEmail")
        Me.txtOwnerEmail.Name = "txtOwnerEmail"
        Me.ToolTip1.SetToolTip(Me.txtOwnerEmail, resources.GetString("txtOwnerEmail.ToolTip"))
        '
        'lblOwnerFirstName
        '
        resources.ApplyResources(Me.lblOwnerFirstName, "lblOwnerFirstName")
        Me.lblOwnerFirstName.BackColor = System.Drawing.Color.Transparent
        Me.lblOwnerFirstName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblOwnerFirstName.Name = "lblOwnerFirstName"
        '
        'lblOwnerEmail
        '
        resources.ApplyResources(Me.lblOwnerEmail, "lblOwnerEmail")
        Me.lblOwnerEmail.BackColor = System.Drawing.Color.Transparent
        Me.lblOwnerEmail.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblOwnerEmail.Name = "lblOwnerEmail"
        '
        'txtOwnerEvePhone
        '
        Me.txtOwnerEvePhone.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.txtOwnerEvePhone, "txtOwnerEvePhone")
        Me.txtOwnerEvePhone.Name = "txtOwnerEvePhone"
        '
        'lblOwnerEvePhone
        '
        resources.ApplyResources(Me.lblOwnerEvePhone, "lblOwnerEvePhone")
        Me.lblOwnerEvePhone.BackColor = System.Drawing.Color.Transparent
        Me.lblOwnerEvePhone.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblOwnerEvePhone.Name = "lblOwnerEvePhone"
        '
        'lblOwnerLastName
        '
        resources.ApplyResources(Me.lblOwnerLastName, "lblOwnerLastName")
        Me.lblOwnerLastName.BackColor = System.Drawing.Color.Transparent
        Me.lblOwnerLastName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblOwnerLastName.Name = "lblOwnerLastName"
        '
        'txtOwnerDayPhone
        '
        Me.txtOwnerDayPhone.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.txtOwnerDayPhone, "txtOwnerDayPhone")
        Me.txtOwnerDayPhone.Name = "txtOwnerDayPhone"
        '
        'lblOwnerDayPhone
        '
        resources.ApplyResources(Me.lblOwnerDayPhone, "lblOwnerDayPhone")
        Me.lblOwnerDayPhone.BackColor = System.Drawing.Color.Transparent
        Me.lblOwnerDayPhone.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblOwnerDayPhone.Name = "lblOwnerDayPhone"
        '
        'tpStructureInfo
        '
        Me.tpStructureInfo.Controls.Add(Me.uxHomeStructureTableLayoutPanel)
        resources.ApplyResources(Me.tpStructureInfo, "tpStructureInfo")
        Me.tpStructureInfo.Name = "tpStructureInfo"
        Me.tpStructureInfo.UseVisualStyleBackColor = True
        '
        'uxHomeStructureTableLayoutPanel
        '
        resources.ApplyResources(Me.uxHomeStructureTableLayoutPanel, "uxHomeStructureTableLayoutPanel")
        Me.uxHomeStructureTableLayoutPanel.Controls.Add(Me.lblStructAddress, 0, 0)
        Me.uxHomeStructureTableLayoutPanel.Controls.Add(Me.txtStructPhase, 1, 6)
        Me.uxHomeStructureTableLayoutPanel.Controls.Add(Me.cboStructCountry, 1, 3)
        Me.uxHomeStructureTableLayoutPanel.Controls.Add(Me.lblStructPhase, 0, 6)
        Me.uxHomeStructureTableLayoutPanel.Controls.Add(Me.txtStructLot, 1, 5)
        Me.uxHomeStructureTableLayoutPanel.Controls.Add(Me.cboStructState, 1, 2)
        Me.uxHomeStructureTableLayoutPanel.Controls.Add(Me.txtStructProject, 1, 4)
        Me.uxHomeStructureTableLayoutPanel.Controls.Add(Me.lblStructLot, 0, 5)
        Me.uxHomeStructureTableLayoutPanel.Controls.Add(Me.cboStructZip, 3, 2)
        Me.uxHomeStructureTableLayoutPanel.Controls.Add(Me.txtStructAddress, 1, 0)
        Me.uxHomeStructureTableLayoutPanel.Controls.Add(Me.lblStructCity, 0, 1)
        Me.uxHomeStructureTableLayoutPanel.Controls.Add(Me.lblStructProject, 0, 4)
        Me.uxHomeStructureTableLayoutPanel.Controls.Add(Me.lblStructCountry, 0, 3)
        Me.uxHomeStructureTableLayoutPanel.Controls.Add(Me.txtStructCity, 1, 1)
        Me.uxHomeStructureTableLayoutPanel.Controls.Add(Me.lblStructState, 0, 2)
        Me.uxHomeStructureTableLayoutPanel.Controls.Add(Me.lblStructZip, 2, 2)
        Me.uxHomeStructureTableLayoutPanel.Name = "uxHomeStructureTableLayoutPanel"
        '
        'lblStructAddress
        '
        resources.ApplyResources(Me.lblStructAddress, "lblStructAddress")
        Me.lblStructAddress.BackColor = System.Drawing.Color.Transparent
        Me.lblStructAddress.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStructAddress.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStructAddress.Name = "lblStructAddress"
        '
        'txtStructPhase
        '
        Me.uxHomeStructureTableLayoutPanel.SetColumnSpan(Me.txtStructPhase, 4)
        Me.txtStructPhase.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.txtStructPhase, "txtStructPhase")
        Me.txtStructPhase.Name = "txtStructPhase"
        '
        'cboStructCountry
        '
        Me.uxHomeStructureTableLayoutPanel.SetColumnSpan(Me.cboStructCountry, 4)
        Me.cboStructCountry.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.cboStructCountry, "cboStructCountry")
        Me.cboStructCountry.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStructCountry.Name = "cboStructCountry"
        '
        'lblStructPhase
        '
        resources.ApplyResources(Me.lblStructPhase, "lblStructPhase")
        Me.lblStructPhase.BackColor = System.Drawing.Color.Transparent
        Me.lblStructPhase.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStructPhase.Name = "lblStructPhase"
        '
        'txtStructLot
        '
        Me.uxHomeStructureTableLayoutPanel.SetColumnSpan(Me.txtStructLot, 4)
        Me.txtStructLot.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.txtStructLot, "txtStructLot")
        Me.txtStructLot.Name = "txtStructLot"
        '
        'cboStructState
        '
        Me.cboStructState.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboStructState.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboStructState, "cboStructState")
        Me.cboStructState.Name = "cboStructState"
        '
        'txtStructProject
        '
        Me.uxHomeStructureTableLayoutPanel.SetColumnSpan(Me.txtStructProject, 4)
        Me.txtStructProject.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.txtStructProject, "txtStructProject")
        Me.txtStructProject.Name = "txtStructProject"
        '
        'lblStructLot
        '
        resources.ApplyResources(Me.lblStructLot, "lblStructLot")
        Me.lblStructLot.BackColor = System.Drawing.Color.Transparent
        Me.lblStructLot.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStructLot.Name = "lblStructLot"
        '
        'cboStructZip
        '
        Me.uxHomeStructureTableLayoutPanel.SetColumnSpan(Me.cboStructZip, 2)
        Me.cboStructZip.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.cboStructZip, "cboStructZip")
        Me.cboStructZip.Name = "cboStructZip"
        Me.cboStructZip.Sorted = True
        '
        'txtStructAddress
        '
        Me.uxHomeStructureTableLayoutPanel.SetColumnSpan(Me.txtStructAddress, 4)
        Me.txtStructAddress.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.txtStructAddress, "txtStructAddress")
        Me.txtStructAddress.Name = "txtStructAddress"
        '
        'lblStructCity
        '
        resources.ApplyResources(Me.lblStructCity, "lblStructCity")
        Me.lblStructCity.BackColor = System.Drawing.Color.Transparent
        Me.lblStructCity.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStructCity.Name = "lblStructCity"
        '
        'lblStructProject
        '
        resources.ApplyResources(Me.lblStructProject, "lblStructProject")
        Me.lblStructProject.BackColor = System.Drawing.Color.Transparent
        Me.lblStructProject.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStructProject.Name = "lblStructProject"
        '
        'lblStructCountry
        '
        resources.ApplyResources(Me.lblStructCountry, "lblStructCountry")
        Me.lblStructCountry.BackColor = System.Drawing.Color.Transparent
        Me.lblStructCountry.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStructCountry.Name = "lblStructCountry"
        '
        'txtStructCity
        '
        Me.uxHomeStructureTableLayoutPanel.SetColumnSpan(Me.txtStructCity, 4)
        Me.txtStructCity.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.txtStructCity, "txtStructCity")
        Me.txtStructCity.Name = "txtStructCity"
        '
        'lblStructState
        '
        resources.ApplyResources(Me.lblStructState, "lblStructState")
        Me.lblStructState.BackColor = System.Drawing.Color.Transparent
        Me.lblStructState.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStructState.Name = "lblStructState"
        '
        'lblStructZip
        '
        resources.ApplyResources(Me.lblStructZip, "lblStructZip")
        Me.lblStructZip.BackColor = System.Drawing.Color.Transparent
        Me.lblStructZip.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStructZip.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStructZip.Name = "lblStructZip"
        '
        'tpBuilderInfo
        '
        Me.tpBuilderInfo.Controls.Add(Me.uxBuilderTableLayoutPanel)
        resources.ApplyResources(Me.tpBuilderInfo, "tpBuilderInfo")
        Me.tpBuilderInfo.Name = "tpBuilderInfo"
        Me.tpBuilderInfo.UseVisualStyleBackColor = True
        '
        'uxBuilderTableLayoutPanel
        '
        Me.uxBuilderTableLayoutPanel.Controls.Add(Me.txtBuilderName, 1, 0)
        Me.uxBuilderTableLayoutPanel.Controls.Add(Me.lblBuilderCellPhone, 0, 2)
        Me.uxBuilderTableLayoutPanel.Controls.Add(Me.txtBuilderEmail, 1, 3)
        Me.uxBuilderTableLayoutPanel.Controls.Add(Me.lblBuilderEmail, 0, 3)
        Me.uxBuilderTableLayoutPanel.Controls.Add(Me.txtBuilderCellPhone, 1, 2)
        Me.uxBuilderTableLayoutPanel.Controls.Add(Me.txtBuilderPhone, 1, 1)
        Me.uxBuilderTableLayoutPanel.Controls.Add(Me.lblBuilderName, 0, 0)
        Me.uxBuilderTableLayoutPanel.Controls.Add(Me.lblBuilderPhone, 0, 1)
        resources.ApplyResources(Me.uxBuilderTableLayoutPanel, "uxBuilderTableLayoutPanel")
        Me.uxBuilderTableLayoutPanel.Name = "uxBuilderTableLayoutPanel"
        '
        'txtBuilderName
        '
        Me.txtBuilderName.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.txtBuilderName, "txtBuilderName")
        Me.txtBuilderName.Name = "txtBuilderName"
        '
        'lblBuilderCellPhone
        '
        resources.ApplyResources(Me.lblBuilderCellPhone, "lblBuilderCellPhone")
        Me.lblBuilderCellPhone.BackColor = System.Drawing.Color.Transparent
        Me.lblBuilderCellPhone.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblBuilderCellPhone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBuilderCellPhone.Name = "lblBuilderCellPhone"
        '
        'txtBuilderEmail
        '
        Me.txtBuilderEmail.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.txtBuilderEmail, "txtBuilderEmail")
        Me.txtBuilderEmail.Name = "txtBuilderEmail"
        Me.ToolTip1.SetToolTip(Me.txtBuilderEmail, resources.GetString("txtBuilderEmail.ToolTip"))
        '
        'lblBuilderEmail
        '
        resources.ApplyResources(Me.lblBuilderEmail, "lblBuilderEmail")
        Me.lblBuilderEmail.BackColor = System.Drawing.Color.Transparent
        Me.lblBuilderEmail.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblBuilderEmail.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBuilderEmail.Name = "lblBuilderEmail"
        '
        'txtBuilderCellPhone
        '
        Me.txtBuilderCellPhone.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.txtBuilderCellPhone, "txtBuilderCellPhone")
        Me.txtBuilderCellPhone.Name = "txtBuilderCellPhone"
        '
        'txtBuilderPhone
        '
        Me.txtBuilderPhone.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.txtBuilderPhone, "txtBuilderPhone")
        Me.txtBuilderPhone.Name = "txtBuilderPhone"
        '
        'lblBuilderName
        '
        resources.ApplyResources(Me.lblBuilderName, "lblBuilderName")
        Me.lblBuilderName.BackColor = System.Drawing.Color.Transparent
        Me.lblBuilderName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblBuilderName.Name = "lblBuilderName"
        '
        'lblBuilderPhone
        '
        resources.ApplyResources(Me.lblBuilderPhone, "lblBuilderPhone")
        Me.lblBuilderPhone.BackColor = System.Drawing.Color.Transparent
        Me.lblBuilderPhone.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblBuilderPhone.Name = "lblBuilderPhone"
        '
        'uxTableLayoutPanel
        '
        resources.ApplyResources(Me.uxTableLayoutPanel, "uxTableLayoutPanel")
        Me.uxTableLayoutPanel.Controls.Add(Me.lblContactEMailAddress, 0, 3)
        Me.uxTableLayoutPanel.Controls.Add(Me.txtContactEMailAddress, 1, 3)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxChargedServiceCheckBox, 0, 10)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxProductsAreInstalledCheckBox, 0, 7)
        Me.uxTableLayoutPanel.Controls.Add(Me.txtContactFirstName, 1, 0)
        Me.uxTableLayoutPanel.Controls.Add(Me.lblContactFirstName, 0, 0)
        Me.uxTableLayoutPanel.Controls.Add(Me.lblContactLastName, 0, 1)
        Me.uxTableLayoutPanel.Controls.Add(Me.txtContactLastName, 1, 1)
        Me.uxTableLayoutPanel.Controls.Add(Me.lblContactPhone, 0, 2)
        Me.uxTableLayoutPanel.Controls.Add(Me.cboShippingDestination, 1, 9)
        Me.uxTableLayoutPanel.Controls.Add(Me.lblShipTo, 0, 9)
        Me.uxTableLayoutPanel.Controls.Add(Me.txtContactPhone, 1, 2)
        Me.uxTableLayoutPanel.Controls.Add(Me.cboShippingMethod, 1, 8)
        Me.uxTableLayoutPanel.Controls.Add(Me.lblShippingMethod, 0, 8)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxExistingCaseCheckBox, 0, 5)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxCaseNumberLabel, 0, 6)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxCaseNumberTextBox, 1, 6)
        Me.uxTableLayoutPanel.Name = "uxTableLayoutPanel"
        '
        'lblContactEMailAddress
        '
        resources.ApplyResources(Me.lblContactEMailAddress, "lblContactEMailAddress")
        Me.lblContactEMailAddress.BackColor = System.Drawing.Color.Transparent
        Me.lblContactEMailAddress.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblContactEMailAddress.Name = "lblContactEMailAddress"
        '
        'txtContactEMailAddress
        '
        Me.txtContactEMailAddress.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.txtContactEMailAddress, "txtContactEMailAddress")
        Me.txtContactEMailAddress.Name = "txtContactEMailAddress"
        Me.ToolTip1.SetToolTip(Me.txtContactEMailAddress, resources.GetString("txtContactEMailAddress.ToolTip"))
        '
        'uxChargedServiceCheckBox
        '
        resources.ApplyResources(Me.uxChargedServiceCheckBox, "uxChargedServiceCheckBox")
        Me.uxTableLayoutPanel.SetColumnSpan(Me.uxChargedServiceCheckBox, 2)
        Me.uxChargedServiceCheckBox.Name = "uxChargedServiceCheckBox"
        Me.uxChargedServiceCheckBox.UseVisualStyleBackColor = True
        '
        'uxProductsAreInstalledCheckBox
        '
        resources.ApplyResources(Me.uxProductsAreInstalledCheckBox, "uxProductsAreInstalledCheckBox")
        Me.uxTableLayoutPanel.SetColumnSpan(Me.uxProductsAreInstalledCheckBox, 2)
        Me.uxProductsAreInstalledCheckBox.Name = "uxProductsAreInstalledCheckBox"
        Me.uxProductsAreInstalledCheckBox.UseVisualStyleBackColor = True
        '
        'uxExistingCaseCheckBox
        '
        resources.ApplyResources(Me.uxExistingCaseCheckBox, "uxExistingCaseCheckBox")
        Me.uxTableLayoutPanel.SetColumnSpan(Me.uxExistingCaseCheckBox, 2)
        Me.uxExistingCaseCheckBox.Name = "uxExistingCaseCheckBox"
        Me.uxExistingCaseCheckBox.UseVisualStyleBackColor = True
        '
        'uxCaseNumberLabel
        '
        resources.ApplyResources(Me.uxCaseNumberLabel, "uxCaseNumberLabel")
        Me.uxCaseNumberLabel.Name = "uxCaseNumberLabel"
        '
        'uxCaseNumberTextBox
        '
        resources.ApplyResources(Me.uxCaseNumberTextBox, "uxCaseNumberTextBox")
        Me.uxCaseNumberTextBox.Name = "uxCaseNumberTextBox"
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'FServiceOrderHeader
        '
        Me.AcceptButton = Me.cmdOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.cmdCancel
        Me.Controls.Add(Me.uxTableLayoutPanel)
        Me.Controls.Add(Me.tbsInstallationPages)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.grpProducts)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FServiceOrderHeader"
        Me.ShowInTaskbar = False
        Me.grpProducts.ResumeLayout(False)
        Me.tbsInstallationPages.ResumeLayout(False)
        Me.tpOwnerInfo.ResumeLayout(False)
        Me.uxOwnerTableLayoutPanel.ResumeLayout(False)
        Me.uxOwnerTableLayoutPanel.PerformLayout()
        Me.tpStructureInfo.ResumeLayout(False)
        Me.uxHomeStructureTableLayoutPanel.ResumeLayout(False)
        Me.uxHomeStructureTableLayoutPanel.PerformLayout()
        Me.tpBuilderInfo.ResumeLayout(False)
        Me.uxBuilderTableLayoutPanel.ResumeLayout(False)
        Me.uxBuilderTableLayoutPanel.PerformLayout()
        Me.uxTableLayoutPanel.ResumeLayout(False)
        Me.uxTableLayoutPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents tbsInstallationPages As System.Windows.Forms.TabControl
    Private WithEvents tpOwnerInfo As System.Windows.Forms.TabPage
    Private WithEvents tpStructureInfo As System.Windows.Forms.TabPage
    Private WithEvents tpBuilderInfo As System.Windows.Forms.TabPage
    Private WithEvents txtOwnerEmail As System.Windows.Forms.TextBox
    Private WithEvents txtOwnerEvePhone As System.Windows.Forms.TextBox
    Private WithEvents txtOwnerLastName As System.Windows.Forms.TextBox
    Private WithEvents txtOwnerFirstName As System.Windows.Forms.TextBox
    Private WithEvents txtOwnerDayPhone As System.Windows.Forms.TextBox
    Private WithEvents lblOwnerEmail As System.Windows.Forms.Label
    Private WithEvents lblOwnerEvePhone As System.Windows.Forms.Label
    Private WithEvents lblOwnerLastName As System.Windows.Forms.Label
    Private WithEvents lblOwnerFirstName As System.Windows.Forms.Label
    Private WithEvents lblOwnerDayPhone As System.Windows.Forms.Label
    Private WithEvents cboStructState As System.Windows.Forms.ComboBox
    Private WithEvents cboStructCountry As System.Windows.Forms.ComboBox
    Private WithEvents cboStructZip As System.Windows.Forms.ComboBox
    Private WithEvents txtStructCity As System.Windows.Forms.TextBox
    Private WithEvents txtStructPhase As System.Windows.Forms.TextBox
    Private WithEvents txtStructLot As System.Windows.Forms.TextBox
    Private WithEvents txtStructAddress As System.Windows.Forms.TextBox
    Private WithEvents txtStructProject As System.Windows.Forms.TextBox
    Private WithEvents lblStructCountry As System.Windows.Forms.Label
    Private WithEvents lblStructZip As System.Windows.Forms.Label
    Private WithEvents lblStructState As System.Windows.Forms.Label
    Private WithEvents lblStructCity As System.Windows.Forms.Label
    Private WithEvents lblStructPhase As System.Windows.Forms.Label
    Private WithEvents lblStructLot As System.Windows.Forms.Label
    Private WithEvents lblStructAddress As System.Windows.Forms.Label
    Private WithEvents lblStructProject As System.Windows.Forms.Label
    Private WithEvents txtBuilderPhone As System.Windows.Forms.TextBox
    Private WithEvents txtBuilderName As System.Windows.Forms.TextBox
    Private WithEvents txtBuilderCellPhone As System.Windows.Forms.TextBox
    Private WithEvents txtBuilderEmail As System.Windows.Forms.TextBox
    Private WithEvents lblBuilderPhone As System.Windows.Forms.Label
    Private WithEvents lblBuilderName As System.Windows.Forms.Label
    Private WithEvents lblBuilderCellPhone As System.Windows.Forms.Label
    Private WithEvents lblBuilderEmail As System.Windows.Forms.Label
    Private WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Private WithEvents cmdOK As System.Windows.Forms.Button
    Private WithEvents cmdCancel As System.Windows.Forms.Button
    Private WithEvents txtContactPhone As System.Windows.Forms.TextBox
    Private WithEvents txtContactFirstName As System.Windows.Forms.TextBox
    Private WithEvents txtContactLastName As System.Windows.Forms.TextBox
    Private WithEvents cboShippingDestination As System.Windows.Forms.ComboBox
    Private WithEvents cboShippingMethod As System.Windows.Forms.ComboBox
    Private WithEvents cmdDeleteProduct As System.Windows.Forms.Button
    Private WithEvents cmdEditProduct As System.Windows.Forms.Button
    Private WithEvents cmdAddProduct As System.Windows.Forms.Button
    Private WithEvents _lvwProducts_ColumnHeader_1 As System.Windows.Forms.ColumnHeader
    Private WithEvents _lvwProducts_ColumnHeader_2 As System.Windows.Forms.ColumnHeader
    Private WithEvents _lvwProducts_ColumnHeader_3 As System.Windows.Forms.ColumnHeader
    Private WithEvents _lvwProducts_ColumnHeader_4 As System.Windows.Forms.ColumnHeader
    Private WithEvents _lvwProducts_ColumnHeader_5 As System.Windows.Forms.ColumnHeader
    Private WithEvents lvwProducts As System.Windows.Forms.ListView
    Private WithEvents grpProducts As System.Windows.Forms.GroupBox
    Private WithEvents lblContactPhone As System.Windows.Forms.Label
    Private WithEvents lblContactFirstName As System.Windows.Forms.Label
    Private WithEvents lblContactLastName As System.Windows.Forms.Label
    Private WithEvents lblShipTo As System.Windows.Forms.Label
    Private WithEvents lblShippingMethod As System.Windows.Forms.Label
    Private WithEvents chkInspectionRequested As System.Windows.Forms.CheckBox
    Private WithEvents uxOwnerTableLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Private WithEvents uxBuilderTableLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Private WithEvents uxTableLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Private WithEvents uxHomeStructureTableLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Private WithEvents uxExistingCaseCheckBox As System.Windows.Forms.CheckBox
    Private WithEvents uxCaseNumberLabel As System.Windows.Forms.Label
    Private WithEvents uxCaseNumberTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxProductsAreInstalledCheckBox As System.Windows.Forms.CheckBox
    Private WithEvents uxChargedServiceCheckBox As System.Windows.Forms.CheckBox
    Private WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Private WithEvents lblContactEMailAddress As Label
    Private WithEvents txtContactEMailAddress As TextBox
End Class
