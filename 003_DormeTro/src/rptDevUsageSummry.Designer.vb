Partial Class rptDevUsageSummry
    Inherits DevExpress.XtraReports.UI.XtraReport

    'NOTE: The following procedure is required by the Designer
    'It can be modified using the Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim ReportHeader As DevExpress.XtraReports.UI.ReportHeaderBand = New DevExpress.XtraReports.UI.ReportHeaderBand()
        Dim PageHeader As DevExpress.XtraReports.UI.PageHeaderBand = New DevExpress.XtraReports.UI.PageHeaderBand()
        Dim Detail As DevExpress.XtraReports.UI.DetailBand = New DevExpress.XtraReports.UI.DetailBand()
        Dim XrLabel8 As DevExpress.XtraReports.UI.XRLabel = New DevExpress.XtraReports.UI.XRLabel()
        Dim XrLabel9 As DevExpress.XtraReports.UI.XRLabel = New DevExpress.XtraReports.UI.XRLabel()
        Dim XrLabel10 As DevExpress.XtraReports.UI.XRLabel = New DevExpress.XtraReports.UI.XRLabel()
        Dim XrLabel11 As DevExpress.XtraReports.UI.XRLabel = New DevExpress.XtraReports.UI.XRLabel()
        Dim XrLabel12 As DevExpress.XtraReports.UI.XRLabel = New DevExpress.XtraReports.UI.XRLabel()
        Dim XrLabel13 As DevExpress.XtraReports.UI.XRLabel = New DevExpress.XtraReports.UI.XRLabel()
        Dim XrLabel2 As DevExpress.XtraReports.UI.XRLabel = New DevExpress.XtraReports.UI.XRLabel()
        Dim XrLabel3 As DevExpress.XtraReports.UI.XRLabel = New DevExpress.XtraReports.UI.XRLabel()
        Dim XrLabel4 As DevExpress.XtraReports.UI.XRLabel = New DevExpress.XtraReports.UI.XRLabel()
        Dim XrLabel5 As DevExpress.XtraReports.UI.XRLabel = New DevExpress.XtraReports.UI.XRLabel()
        Dim XrLabel6 As DevExpress.XtraReports.UI.XRLabel = New DevExpress.XtraReports.UI.XRLabel()
        Dim XrLabel7 As DevExpress.XtraReports.UI.XRLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel1 = New DevExpress.XtraReports.UI.XRLabel()
        Me.dsReports1 = New DormeTro.dsReports()
        Me.taDeviceUsageSummry1 = New DormeTro.dsReportsTableAdapters.tblDeviceUsageSummryTableAdapter()
        '
        'XrLabel1
        '
        Me.XrLabel1.Name = "XrLabel1"
        Me.XrLabel1.Text = "Device Usage Summary"
        '
        'XrLabel8
        '
        XrLabel8.Name = "XrLabel8"
        XrLabel8.Text = "Location"
        '
        'XrLabel9
        '
        XrLabel9.Name = "XrLabel9"
        XrLabel9.Text = "Category"
        '
        'XrLabel10
        '
        XrLabel10.Name = "XrLabel10"
        XrLabel10.Text = "Device ID"
        '
        'XrLabel11
        '
        XrLabel11.Name = "XrLabel11"
        XrLabel11.Text = "Description"
        '
        'XrLabel12
        '
        XrLabel12.Name = "XrLabel12"
        XrLabel12.Text = "Times Checked Out"
        '
        'XrLabel13
        '
        XrLabel13.Name = "XrLabel13"
        XrLabel13.Text = "Last Checked Out"
        '
        'XrLabel2
        '
        XrLabel2.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "tblDeviceUsageSummry.Zone")})
        XrLabel2.Name = "XrLabel2"
        '
        'XrLabel3
        '
        XrLabel3.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "tblDeviceUsageSummry.Category")})
        XrLabel3.Name = "XrLabel3"
        '
        'XrLabel4
        '
        XrLabel4.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "tblDeviceUsageSummry.ToolID")})
        XrLabel4.Name = "XrLabel4"
        '
        'XrLabel5
        '
        XrLabel5.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "tblDeviceUsageSummry.Description")})
        XrLabel5.Name = "XrLabel5"
        '
        'XrLabel6
        '
        XrLabel6.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "tblDeviceUsageSummry.TimesCheckedOut")})
        XrLabel6.Name = "XrLabel6"
        '
        'XrLabel7
        '
        XrLabel7.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "tblDeviceUsageSummry.LastCheckedOut", "{0:MM/dd/yyyy HH:mm}")})
        XrLabel7.Name = "XrLabel7"
        '
        'ReportHeader
        '
        ReportHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel1})
        ReportHeader.Name = "ReportHeader"
        '
        'PageHeader
        '
        PageHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {XrLabel8, XrLabel9, XrLabel10, XrLabel11, XrLabel12, XrLabel13})
        PageHeader.Name = "PageHeader"
        '
        'Detail
        '
        Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {XrLabel2, XrLabel3, XrLabel4, XrLabel5, XrLabel6, XrLabel7})
        Detail.Name = "Detail"
        '
        'dsReports1
        '
        Me.dsReports1.DataSetName = "dsReports"
        Me.dsReports1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'taDeviceUsageSummry1
        '
        Me.taDeviceUsageSummry1.ClearBeforeFill = True
        '
        'rptDevUsageSummry
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {ReportHeader, PageHeader, Detail})
        Me.DataMember = "tblDeviceUsageSummry"
        Me.DataSource = Me.dsReports1

    End Sub

    Friend WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents dsReports1 As DormeTro.dsReports
    Friend WithEvents taDeviceUsageSummry1 As DormeTro.dsReportsTableAdapters.tblDeviceUsageSummryTableAdapter
End Class
