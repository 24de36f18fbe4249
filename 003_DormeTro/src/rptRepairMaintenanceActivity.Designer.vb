Partial Class rptRepairMaintenanceActivity
    Inherits DevExpress.XtraReports.UI.XtraReport

    'NOTE: The following procedure is required by the Designer
    'It can be modified using the Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim ReportHeader As DevExpress.XtraReports.UI.ReportHeaderBand = New DevExpress.XtraReports.UI.ReportHeaderBand()
        Dim PageHeader As DevExpress.XtraReports.UI.PageHeaderBand = New DevExpress.XtraReports.UI.PageHeaderBand()
        Dim Detail As DevExpress.XtraReports.UI.DetailBand = New DevExpress.XtraReports.UI.DetailBand()
        Dim XrLabel10 As DevExpress.XtraReports.UI.XRLabel = New DevExpress.XtraReports.UI.XRLabel()
        Dim XrLabel11 As DevExpress.XtraReports.UI.XRLabel = New DevExpress.XtraReports.UI.XRLabel()
        Dim XrLabel12 As DevExpress.XtraReports.UI.XRLabel = New DevExpress.XtraReports.UI.XRLabel()
        Dim XrLabel13 As DevExpress.XtraReports.UI.XRLabel = New DevExpress.XtraReports.UI.XRLabel()
        Dim XrLabel14 As DevExpress.XtraReports.UI.XRLabel = New DevExpress.XtraReports.UI.XRLabel()
        Dim XrLabel15 As DevExpress.XtraReports.UI.XRLabel = New DevExpress.XtraReports.UI.XRLabel()
        Dim XrLabel16 As DevExpress.XtraReports.UI.XRLabel = New DevExpress.XtraReports.UI.XRLabel()
        Dim XrLabel17 As DevExpress.XtraReports.UI.XRLabel = New DevExpress.XtraReports.UI.XRLabel()
        Dim XrLabel2 As DevExpress.XtraReports.UI.XRLabel = New DevExpress.XtraReports.UI.XRLabel()
        Dim XrLabel3 As DevExpress.XtraReports.UI.XRLabel = New DevExpress.XtraReports.UI.XRLabel()
        Dim XrLabel4 As DevExpress.XtraReports.UI.XRLabel = New DevExpress.XtraReports.UI.XRLabel()
        Dim XrLabel5 As DevExpress.XtraReports.UI.XRLabel = New DevExpress.XtraReports.UI.XRLabel()
        Dim XrLabel6 As DevExpress.XtraReports.UI.XRLabel = New DevExpress.XtraReports.UI.XRLabel()
        Dim XrLabel7 As DevExpress.XtraReports.UI.XRLabel = New DevExpress.XtraReports.UI.XRLabel()
        Dim XrLabel8 As DevExpress.XtraReports.UI.XRLabel = New DevExpress.XtraReports.UI.XRLabel()
        Dim XrLabel9 As DevExpress.XtraReports.UI.XRLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel1 = New DevExpress.XtraReports.UI.XRLabel()
        Me.DsReports1 = New DormeTro.dsReports()
        Me.TblActivityHistoryTableAdapter = New DormeTro.dsReportsTableAdapters.tblActivityHistoryTableAdapter()
        '
        'XrLabel1
        '
        Me.XrLabel1.Name = "XrLabel1"
        Me.XrLabel1.Text = "Repair / Maintenance Activity"
        '
        'XrLabel10
        '
        XrLabel10.Name = "XrLabel10"
        XrLabel10.Text = "Location"
        '
        'XrLabel11
        '
        XrLabel11.Name = "XrLabel11"
        XrLabel11.Text = "Category"
        '
        'XrLabel12
        '
        XrLabel12.Name = "XrLabel12"
        XrLabel12.Text = "Device ID"
        '
        'XrLabel13
        '
        XrLabel13.Name = "XrLabel13"
        XrLabel13.Text = "Description"
        '
        'XrLabel14
        '
        XrLabel14.Name = "XrLabel14"
        XrLabel14.Text = "Action"
        '
        'XrLabel15
        '
        XrLabel15.Name = "XrLabel15"
        XrLabel15.Text = "Employee"
        '
        'XrLabel16
        '
        XrLabel16.Name = "XrLabel16"
        XrLabel16.Text = "Date"
        '
        'XrLabel17
        '
        XrLabel17.Name = "XrLabel17"
        XrLabel17.Text = "Remarks"
        '
        'XrLabel2
        '
        XrLabel2.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "tblActivityHistory.Zone")})
        XrLabel2.Name = "XrLabel2"
        '
        'XrLabel3
        '
        XrLabel3.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "tblActivityHistory.Category")})
        XrLabel3.Name = "XrLabel3"
        '
        'XrLabel4
        '
        XrLabel4.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "tblActivityHistory.ToolID")})
        XrLabel4.Name = "XrLabel4"
        '
        'XrLabel5
        '
        XrLabel5.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "tblActivityHistory.Description")})
        XrLabel5.Name = "XrLabel5"
        '
        'XrLabel6
        '
        XrLabel6.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "tblActivityHistory.ActionCode")})
        XrLabel6.Name = "XrLabel6"
        '
        'XrLabel7
        '
        XrLabel7.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "tblActivityHistory.Name")})
        XrLabel7.Name = "XrLabel7"
        '
        'XrLabel8
        '
        XrLabel8.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "tblActivityHistory.Timestamp", "{0:MM/dd/yyyy HH:mm}")})
        XrLabel8.Name = "XrLabel8"
        '
        'XrLabel9
        '
        XrLabel9.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "tblActivityHistory.Remarks")})
        XrLabel9.Name = "XrLabel9"
        '
        'ReportHeader
        '
        ReportHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel1})
        ReportHeader.Name = "ReportHeader"
        '
        'PageHeader
        '
        PageHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {XrLabel10, XrLabel11, XrLabel12, XrLabel13, XrLabel14, XrLabel15, XrLabel16, XrLabel17})
        PageHeader.Name = "PageHeader"
        '
        'Detail
        '
        Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {XrLabel2, XrLabel3, XrLabel4, XrLabel5, XrLabel6, XrLabel7, XrLabel8, XrLabel9})
        Detail.Name = "Detail"
        '
        'DsReports1
        '
        Me.DsReports1.DataSetName = "dsReports"
        Me.DsReports1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'TblActivityHistoryTableAdapter
        '
        Me.TblActivityHistoryTableAdapter.ClearBeforeFill = True
        '
        'rptRepairMaintenanceActivity
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {ReportHeader, PageHeader, Detail})
        Me.DataMember = "tblActivityHistory"
        Me.DataSource = Me.DsReports1

    End Sub

    Friend WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents DsReports1 As DormeTro.dsReports
    Friend WithEvents TblActivityHistoryTableAdapter As DormeTro.dsReportsTableAdapters.tblActivityHistoryTableAdapter
End Class
