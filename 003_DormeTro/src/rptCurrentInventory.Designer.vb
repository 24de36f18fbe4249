Partial Class rptCurrentInventory
    Inherits DevExpress.XtraReports.UI.XtraReport

    'NOTE: The following procedure is required by the Designer
    'It can be modified using the Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim ReportHeader As DevExpress.XtraReports.UI.ReportHeaderBand = New DevExpress.XtraReports.UI.ReportHeaderBand()
        Dim PageHeader As DevExpress.XtraReports.UI.PageHeaderBand = New DevExpress.XtraReports.UI.PageHeaderBand()
        Dim Detail As DevExpress.XtraReports.UI.DetailBand = New DevExpress.XtraReports.UI.DetailBand()
        Dim XrLabel7 As DevExpress.XtraReports.UI.XRLabel = New DevExpress.XtraReports.UI.XRLabel()
        Dim XrLabel8 As DevExpress.XtraReports.UI.XRLabel = New DevExpress.XtraReports.UI.XRLabel()
        Dim XrLabel9 As DevExpress.XtraReports.UI.XRLabel = New DevExpress.XtraReports.UI.XRLabel()
        Dim XrLabel10 As DevExpress.XtraReports.UI.XRLabel = New DevExpress.XtraReports.UI.XRLabel()
        Dim XrLabel11 As DevExpress.XtraReports.UI.XRLabel = New DevExpress.XtraReports.UI.XRLabel()
        Dim XrLabel1 As DevExpress.XtraReports.UI.XRLabel = New DevExpress.XtraReports.UI.XRLabel()
        Dim XrLabel2 As DevExpress.XtraReports.UI.XRLabel = New DevExpress.XtraReports.UI.XRLabel()
        Dim XrLabel3 As DevExpress.XtraReports.UI.XRLabel = New DevExpress.XtraReports.UI.XRLabel()
        Dim XrLabel4 As DevExpress.XtraReports.UI.XRLabel = New DevExpress.XtraReports.UI.XRLabel()
        Dim XrLabel12 As DevExpress.XtraReports.UI.XRLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel18 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel13 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel14 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel5 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel6 = New DevExpress.XtraReports.UI.XRLabel()
        Me.dsReports1 = New DormeTro.dsReports()
        Me.taTool_ToolStat1 = New DormeTro.dsReportsTableAdapters.tblTool_ToolStatTableAdapter()
        '
        'XrLabel18
        '
        Me.XrLabel18.Name = "XrLabel18"
        Me.XrLabel18.Text = "Current Inventory Report"
        '
        'XrLabel7
        '
        XrLabel7.Name = "XrLabel7"
        XrLabel7.Text = "Device ID"
        '
        'XrLabel8
        '
        XrLabel8.Name = "XrLabel8"
        XrLabel8.Text = "Description"
        '
        'XrLabel9
        '
        XrLabel9.Name = "XrLabel9"
        XrLabel9.Text = "Category"
        '
        'XrLabel10
        '
        XrLabel10.Name = "XrLabel10"
        XrLabel10.Text = "Base Location"
        '
        'XrLabel11
        '
        XrLabel11.Name = "XrLabel11"
        XrLabel11.Text = "Status"
        '
        'XrLabel13
        '
        Me.XrLabel13.Name = "XrLabel13"
        Me.XrLabel13.Text = "Last Maint. Date"
        '
        'XrLabel14
        '
        Me.XrLabel14.Name = "XrLabel14"
        Me.XrLabel14.Text = "Maint. Due Date"
        '
        'XrLabel1
        '
        XrLabel1.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "tblTool_ToolStat.ToolId")})
        XrLabel1.Name = "XrLabel1"
        '
        'XrLabel2
        '
        XrLabel2.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "tblTool_ToolStat.Description")})
        XrLabel2.Name = "XrLabel2"
        '
        'XrLabel3
        '
        XrLabel3.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "tblTool_ToolStat.Category")})
        XrLabel3.Name = "XrLabel3"
        '
        'XrLabel4
        '
        XrLabel4.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "tblTool_ToolStat.BaseLocation")})
        XrLabel4.Name = "XrLabel4"
        '
        'XrLabel12
        '
        XrLabel12.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "tblTool_ToolStat.CurrentStatus")})
        XrLabel12.Name = "XrLabel12"
        '
        'XrLabel5
        '
        Me.XrLabel5.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "tblTool_ToolStat.LastMaintDate", "{0:MM/dd/yyyy}")})
        Me.XrLabel5.Name = "XrLabel5"
        '
        'XrLabel6
        '
        Me.XrLabel6.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "tblTool_ToolStat.MaintDueDate", "{0:MM/dd/yyyy}")})
        Me.XrLabel6.Name = "XrLabel6"
        '
        'ReportHeader
        '
        ReportHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel18})
        ReportHeader.Name = "ReportHeader"
        '
        'PageHeader
        '
        PageHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {XrLabel7, XrLabel8, XrLabel9, XrLabel10, XrLabel11, Me.XrLabel13, Me.XrLabel14})
        PageHeader.Name = "PageHeader"
        '
        'Detail
        '
        Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {XrLabel1, XrLabel2, XrLabel3, XrLabel4, XrLabel12, Me.XrLabel5, Me.XrLabel6})
        Detail.Name = "Detail"
        '
        'dsReports1
        '
        Me.dsReports1.DataSetName = "dsReports"
        Me.dsReports1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'taTool_ToolStat1
        '
        Me.taTool_ToolStat1.ClearBeforeFill = True
        '
        'rptCurrentInventory
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {ReportHeader, PageHeader, Detail})
        Me.DataMember = "tblTool_ToolStat"
        Me.DataSource = Me.dsReports1

    End Sub

    Friend WithEvents XrLabel18 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel13 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel14 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel5 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel6 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents dsReports1 As DormeTro.dsReports
    Friend WithEvents taTool_ToolStat1 As DormeTro.dsReportsTableAdapters.tblTool_ToolStatTableAdapter
End Class
