Partial Class rptInventory_With_Location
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
        Me.TaInventory1 = New DormeTro.dsReportsTableAdapters.tblInventoryTableAdapter()
        '
        'XrLabel1
        '
        Me.XrLabel1.Name = "XrLabel1"
        Me.XrLabel1.Text = "Inventory - Devices Not Found"
        '
        'XrLabel10
        '
        XrLabel10.Name = "XrLabel10"
        XrLabel10.Text = "Inventory"
        '
        'XrLabel11
        '
        XrLabel11.Name = "XrLabel11"
        XrLabel11.Text = "Date"
        '
        'XrLabel12
        '
        XrLabel12.Name = "XrLabel12"
        XrLabel12.Text = "Location"
        '
        'XrLabel13
        '
        XrLabel13.Name = "XrLabel13"
        XrLabel13.Text = "Device ID"
        '
        'XrLabel14
        '
        XrLabel14.Name = "XrLabel14"
        XrLabel14.Text = "Tag ID"
        '
        'XrLabel15
        '
        XrLabel15.Name = "XrLabel15"
        XrLabel15.Text = "Description"
        '
        'XrLabel16
        '
        XrLabel16.Name = "XrLabel16"
        XrLabel16.Text = "Category"
        '
        'XrLabel17
        '
        XrLabel17.Name = "XrLabel17"
        XrLabel17.Text = "Base Location"
        '
        'XrLabel2
        '
        XrLabel2.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "tblInventory.InventoryID")})
        XrLabel2.Name = "XrLabel2"
        '
        'XrLabel3
        '
        XrLabel3.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "tblInventory.InventoryDate", "{0:MM/dd/yyyy HH:mm}")})
        XrLabel3.Name = "XrLabel3"
        '
        'XrLabel4
        '
        XrLabel4.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "tblInventory.Location")})
        XrLabel4.Name = "XrLabel4"
        '
        'XrLabel5
        '
        XrLabel5.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "tblInventory.ItemID")})
        XrLabel5.Name = "XrLabel5"
        '
        'XrLabel6
        '
        XrLabel6.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "tblInventory.TagID")})
        XrLabel6.Name = "XrLabel6"
        '
        'XrLabel7
        '
        XrLabel7.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "tblInventory.Description")})
        XrLabel7.Name = "XrLabel7"
        '
        'XrLabel8
        '
        XrLabel8.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "tblInventory.Category")})
        XrLabel8.Name = "XrLabel8"
        '
        'XrLabel9
        '
        XrLabel9.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "tblInventory.BaseLocation")})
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
        'TaInventory1
        '
        Me.TaInventory1.ClearBeforeFill = True
        '
        'rptInventory_With_Location
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {ReportHeader, PageHeader, Detail})
        Me.DataMember = "tblInventory"
        Me.DataSource = Me.DsReports1

    End Sub

    Friend WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents DsReports1 As DormeTro.dsReports
    Friend WithEvents TaInventory1 As DormeTro.dsReportsTableAdapters.tblInventoryTableAdapter
End Class
