<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBusinessMaintForm
    Inherits MicroFour.StrataFrame.UI.Windows.Forms.StandardForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim BrowseColumnItem2 As MicroFour.StrataFrame.UI.Windows.Forms.BrowseColumnItem = New MicroFour.StrataFrame.UI.Windows.Forms.BrowseColumnItem
        Dim BrowseResultsPopulationSettings1 As MicroFour.StrataFrame.UI.Windows.Forms.BrowseResultsPopulationSettings = New MicroFour.StrataFrame.UI.Windows.Forms.BrowseResultsPopulationSettings
        Dim SearchFieldItem2 As MicroFour.StrataFrame.UI.Windows.Forms.SearchFieldItem = New MicroFour.StrataFrame.UI.Windows.Forms.SearchFieldItem
        Me.bmBusinessMaint = New MicroFour.StrataFrame.UI.Windows.Forms.DevEx.MaintenanceFormBarManager(Me.components)
        Me.dlgBrowse = New MicroFour.StrataFrame.UI.Windows.Forms.DevEx.BrowseDialog(Me.components)
        Me.BusinessBO = New Test2BO_VB.BusinessBO(Me.components)
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl
        Me.GradientFormHeader1 = New MicroFour.StrataFrame.UI.Windows.Forms.DevEx.GradientFormHeader(Me.components)
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl
        Me.gbxDetails = New MicroFour.StrataFrame.UI.Windows.Forms.DevEx.GroupControl
        Me.txtName = New MicroFour.StrataFrame.UI.Windows.Forms.DevEx.TextEdit
        Me.lblName = New System.Windows.Forms.Label
        CType(Me.bmBusinessMaint, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.gbxDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbxDetails.SuspendLayout()
        CType(Me.txtName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'bmBusinessMaint
        '
        Me.bmBusinessMaint.AllowCustomization = False
        Me.bmBusinessMaint.AllowMoveBarOnToolbar = False
        Me.bmBusinessMaint.AllowQuickCustomization = False
        Me.bmBusinessMaint.AllowShowToolbarsPopup = False
        Me.bmBusinessMaint.BrowseDialog = Me.dlgBrowse
        Me.bmBusinessMaint.DockControls.Add(Me.barDockControlTop)
        Me.bmBusinessMaint.DockControls.Add(Me.barDockControlBottom)
        Me.bmBusinessMaint.DockControls.Add(Me.barDockControlLeft)
        Me.bmBusinessMaint.DockControls.Add(Me.barDockControlRight)
        Me.bmBusinessMaint.Form = Me
        Me.bmBusinessMaint.MaxItemId = 12
        Me.bmBusinessMaint.ParentContainer = Me
        '
        'dlgBrowse
        '
        BrowseColumnItem2.ColumnHeaderText = "Name"
        BrowseColumnItem2.ColumnHeaderWidth = 60
        BrowseColumnItem2.ColumnTextAlignment = System.Windows.Forms.HorizontalAlignment.Left
        BrowseColumnItem2.DefaultSort = System.Windows.Forms.SortOrder.Ascending
        BrowseColumnItem2.FormatString = "{0}"
        BrowseColumnItem2.PopulationType = CType(0, MicroFour.StrataFrame.UI.ListViewColumnPopulationType)
        BrowseColumnItem2.RegExPattern = ""
        BrowseColumnItem2.RegExReplacementValue = ""
        BrowseResultsPopulationSettings1.BrowseColumns.AddRange(New MicroFour.StrataFrame.UI.Windows.Forms.BrowseColumnItem() {BrowseColumnItem2})
        BrowseResultsPopulationSettings1.DisplayFieldNames.AddRange(New String() {"Name"})
        Me.dlgBrowse.BrowseResultsLayout = BrowseResultsPopulationSettings1
        Me.dlgBrowse.BusinessObjectToPopulate = Me.BusinessBO
        Me.dlgBrowse.BusinessObjectType = "Test2BO_VB.BusinessBO"
        SearchFieldItem2.AllowAdvanced = True
        SearchFieldItem2.DefaultSearchStyle = CType(0, MicroFour.StrataFrame.UI.BrowseDialogAllSearchTypes)
        SearchFieldItem2.EnumType = ""
        SearchFieldItem2.FieldLabelText = "Name:"
        SearchFieldItem2.FieldMask = ""
        SearchFieldItem2.FieldName = "Name"
        SearchFieldItem2.InitialValue = ""
        SearchFieldItem2.Visible = True
        Me.dlgBrowse.SearchFields.AddRange(New MicroFour.StrataFrame.UI.Windows.Forms.SearchFieldItem() {SearchFieldItem2})
        '
        'BusinessBO
        '
        Me.BusinessBO.AcceptRowChangesMode = CType(1, MicroFour.StrataFrame.Business.AcceptRowChangesOptions)
        Me.BusinessBO.ErrorSavingMode = CType(0, MicroFour.StrataFrame.Business.ErrorSavingOptions)
        Me.BusinessBO.ParentContainer = Me
        Me.BusinessBO.SynchronizingObject = Me
        '
        'GradientFormHeader1
        '
        Me.GradientFormHeader1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GradientFormHeader1.DetailText = "Maintain the business record below."
        Me.GradientFormHeader1.Location = New System.Drawing.Point(0, 0)
        Me.GradientFormHeader1.Name = "GradientFormHeader1"
        Me.GradientFormHeader1.PropertyToLocalize = "Title"
        Me.GradientFormHeader1.Size = New System.Drawing.Size(469, 60)
        Me.GradientFormHeader1.TabIndex = 4
        Me.GradientFormHeader1.TabStop = False
        Me.GradientFormHeader1.Title = "Business Maintenance"
        '
        'PanelControl1
        '
        Me.PanelControl1.Controls.Add(Me.gbxDetails)
        Me.PanelControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelControl1.Location = New System.Drawing.Point(0, 86)
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Size = New System.Drawing.Size(469, 82)
        Me.PanelControl1.TabIndex = 0
        Me.PanelControl1.Text = "PanelControl1"
        '
        'gbxDetails
        '
        Me.gbxDetails.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbxDetails.Controls.Add(Me.txtName)
        Me.gbxDetails.Controls.Add(Me.lblName)
        Me.gbxDetails.Location = New System.Drawing.Point(5, 6)
        Me.gbxDetails.Name = "gbxDetails"
        Me.gbxDetails.ParentContainer = Me
        Me.gbxDetails.Size = New System.Drawing.Size(459, 71)
        Me.gbxDetails.TabIndex = 0
        Me.gbxDetails.Text = "Business details"
        '
        'txtName
        '
        Me.txtName.BindingField = "Name"
        Me.txtName.BusinessObject = Me.BusinessBO
        Me.txtName.BusinessObjectEvaluated = True
        Me.txtName.Location = New System.Drawing.Point(60, 32)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(250, 20)
        Me.txtName.TabIndex = 1
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Location = New System.Drawing.Point(16, 35)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(38, 13)
        Me.lblName.TabIndex = 0
        Me.lblName.Text = "&Name:"
        '
        'frmBusinessMaintForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(469, 168)
        Me.Controls.Add(Me.PanelControl1)
        Me.Controls.Add(Me.GradientFormHeader1)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.FocusControlOnAdd = Me.txtName
        Me.FocusControlOnEdit = Me.txtName
        Me.MinimumSize = New System.Drawing.Size(475, 200)
        Me.Name = "frmBusinessMaintForm"
        Me.Padding = New System.Windows.Forms.Padding(0, 60, 0, 0)
        Me.PrimaryBusinessObject = Me.BusinessBO
        Me.Text = "Business Maintenance"
        CType(Me.bmBusinessMaint, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        CType(Me.gbxDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbxDetails.ResumeLayout(False)
        Me.gbxDetails.PerformLayout()
        CType(Me.txtName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents bmBusinessMaint As MicroFour.StrataFrame.UI.Windows.Forms.DevEx.MaintenanceFormBarManager
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents GradientFormHeader1 As MicroFour.StrataFrame.UI.Windows.Forms.DevEx.GradientFormHeader
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents gbxDetails As MicroFour.StrataFrame.UI.Windows.Forms.DevEx.GroupControl
    Friend WithEvents txtName As MicroFour.StrataFrame.UI.Windows.Forms.DevEx.TextEdit
    Friend WithEvents BusinessBO As Test2BO_VB.BusinessBO
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents dlgBrowse As MicroFour.StrataFrame.UI.Windows.Forms.DevEx.BrowseDialog

End Class
