Partial Class UCWidebandEthanolBoost
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents tmrFastRefresh As System.Windows.Forms.Timer
    Friend WithEvents tabSD As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents tabSDConfiguration As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents grpConfig As System.Windows.Forms.GroupBox
    Friend WithEvents TChart1 As Steema.TeeChart.TChart
    Friend WithEvents TCDragPointUpper As Steema.TeeChart.Tools.DragPoint
    Friend WithEvents TCUpperLimitLine As Steema.TeeChart.Styles.Line
    Friend WithEvents TCLowerLimitLine As Steema.TeeChart.Styles.Line
    Friend WithEvents TCAFRPoints As Steema.TeeChart.Styles.Points
    Friend WithEvents TCMarkTips As Steema.TeeChart.Tools.MarksTip
    Friend WithEvents TCDragPointLower As Steema.TeeChart.Tools.DragPoint
    Friend WithEvents TCCurveFit As Steema.TeeChart.Styles.Line
    Friend WithEvents TCCursor As Steema.TeeChart.Styles.Points
    Friend WithEvents tabColor As System.Windows.Forms.TabPage
    Friend WithEvents TCNPUpper As Steema.TeeChart.Tools.NearestPoint
    Friend WithEvents TCNPLower As Steema.TeeChart.Tools.NearestPoint
    Friend WithEvents tabSDGauges As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents tabSDColorPicker As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents TCAnnotation As Steema.TeeChart.Tools.Annotation
    Friend WithEvents grpGaugeConfig As System.Windows.Forms.GroupBox
    Friend WithEvents gaugeWhite As DevExpress.XtraGauges.Win.GaugeControl
    Friend WithEvents CircularGauge2 As DevExpress.XtraGauges.Win.Gauges.Circular.CircularGauge
    Private WithEvents ArcScaleBackgroundLayerComponent3 As DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleBackgroundLayerComponent
    Private WithEvents ArcScaleComponent3 As DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleComponent
    Private WithEvents ArcScaleBackgroundLayerComponent4 As DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleBackgroundLayerComponent
    Private WithEvents ArcScaleNeedleComponent2 As DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleNeedleComponent
    Private WithEvents ArcScaleComponent4 As DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleComponent
    Private WithEvents ArcScaleBackgroundLayerComponent1 As DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleBackgroundLayerComponent
    Private WithEvents ArcScaleComponent1 As DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleComponent
    Private WithEvents ArcScaleBackgroundLayerComponent2 As DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleBackgroundLayerComponent
    Private WithEvents ArcScaleNeedleComponent1 As DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleNeedleComponent
    Private WithEvents ArcScaleComponent2 As DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleComponent
    Friend WithEvents grpDisplayOption As System.Windows.Forms.GroupBox
    Friend WithEvents grpLiveGauges As System.Windows.Forms.GroupBox
    Friend WithEvents gaugePressure As DevExpress.XtraGauges.Win.GaugeControl
    Friend WithEvents CircularGauge4 As DevExpress.XtraGauges.Win.Gauges.Circular.CircularGauge
    Private WithEvents ArcScaleBackgroundLayerComponent7 As DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleBackgroundLayerComponent
    Private WithEvents ArcScaleComponent7 As DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleComponent
    Private WithEvents ArcScaleBackgroundLayerComponent8 As DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleBackgroundLayerComponent
    Private WithEvents ArcScaleNeedleComponent4 As DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleNeedleComponent
    Private WithEvents ArcScaleComponent8 As DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleComponent
    Friend WithEvents gaugeAFR As DevExpress.XtraGauges.Win.GaugeControl
    Friend WithEvents grpFaceplateColor As System.Windows.Forms.GroupBox
    Friend WithEvents radioFaceplateColor As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents grpAlarmFlash As System.Windows.Forms.GroupBox
    Friend WithEvents radioFlashType As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents radioFlashSpeed As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents lblFlash As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblSpeed As DevExpress.XtraEditors.LabelControl
    Friend WithEvents grpDimmer As System.Windows.Forms.GroupBox
    Friend WithEvents radioDimmer As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents tmrSlowRefresh As System.Windows.Forms.Timer
    Friend WithEvents tmrConfigurationSave As System.Windows.Forms.Timer
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents grpDevice As System.Windows.Forms.GroupBox
    Friend WithEvents prgLogger As System.Windows.Forms.ProgressBar
    Friend WithEvents cmdEraseLog As System.Windows.Forms.Button
    Friend WithEvents cmdDownloadLog As System.Windows.Forms.Button
    Friend WithEvents grpGraph As System.Windows.Forms.GroupBox
    Friend WithEvents cmdRecalculate As System.Windows.Forms.Button
    Friend WithEvents cmdClearPoints As System.Windows.Forms.Button
    Friend WithEvents cmdAutoScale As System.Windows.Forms.Button
    Friend WithEvents grpAlarmStatus As System.Windows.Forms.GroupBox
    Friend WithEvents lblAlarmAFR As System.Windows.Forms.Label
    Friend WithEvents lblPressure As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblAlarmSource As System.Windows.Forms.Label
    Friend WithEvents lblSystemStatus As System.Windows.Forms.Label
    Friend WithEvents picSystemStatus As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents tableAlarm As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cmdResetGraph As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim CircularGauge5 As DevExpress.XtraGauges.Win.Gauges.Circular.CircularGauge
        Me.components = New System.ComponentModel.Container()
        Me.tmrFastRefresh = New System.Windows.Forms.Timer(Me.components)
        Me.tabSD = New DevExpress.XtraTab.XtraTabControl()
        Me.tabSDConfiguration = New DevExpress.XtraTab.XtraTabPage()
        Me.grpConfig = New System.Windows.Forms.GroupBox()
        Me.TChart1 = New Steema.TeeChart.TChart()
        Me.TCDragPointUpper = New Steema.TeeChart.Tools.DragPoint()
        Me.TCUpperLimitLine = New Steema.TeeChart.Styles.Line()
        Me.TCLowerLimitLine = New Steema.TeeChart.Styles.Line()
        Me.TCAFRPoints = New Steema.TeeChart.Styles.Points()
        Me.TCMarkTips = New Steema.TeeChart.Tools.MarksTip()
        Me.TCDragPointLower = New Steema.TeeChart.Tools.DragPoint()
        Me.TCCurveFit = New Steema.TeeChart.Styles.Line()
        Me.TCCursor = New Steema.TeeChart.Styles.Points()
        Me.tabColor = New System.Windows.Forms.TabPage()
        Me.TCNPUpper = New Steema.TeeChart.Tools.NearestPoint()
        Me.TCNPLower = New Steema.TeeChart.Tools.NearestPoint()
        Me.tabSDGauges = New DevExpress.XtraTab.XtraTabPage()
        Me.tabSDColorPicker = New DevExpress.XtraTab.XtraTabPage()
        Me.TCAnnotation = New Steema.TeeChart.Tools.Annotation()
        Me.grpGaugeConfig = New System.Windows.Forms.GroupBox()
        Me.gaugeWhite = New DevExpress.XtraGauges.Win.GaugeControl()
        Me.CircularGauge2 = New DevExpress.XtraGauges.Win.Gauges.Circular.CircularGauge()
        Me.ArcScaleBackgroundLayerComponent3 = New DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleBackgroundLayerComponent()
        Me.ArcScaleComponent3 = New DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleComponent()
        Me.ArcScaleBackgroundLayerComponent4 = New DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleBackgroundLayerComponent()
        Me.ArcScaleNeedleComponent2 = New DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleNeedleComponent()
        Me.ArcScaleComponent4 = New DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleComponent()
        Me.ArcScaleBackgroundLayerComponent1 = New DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleBackgroundLayerComponent()
        Me.ArcScaleComponent1 = New DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleComponent()
        Me.ArcScaleBackgroundLayerComponent2 = New DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleBackgroundLayerComponent()
        Me.ArcScaleNeedleComponent1 = New DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleNeedleComponent()
        Me.ArcScaleComponent2 = New DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleComponent()
        Me.grpDisplayOption = New System.Windows.Forms.GroupBox()
        Me.grpLiveGauges = New System.Windows.Forms.GroupBox()
        Me.gaugePressure = New DevExpress.XtraGauges.Win.GaugeControl()
        Me.CircularGauge4 = New DevExpress.XtraGauges.Win.Gauges.Circular.CircularGauge()
        Me.ArcScaleBackgroundLayerComponent7 = New DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleBackgroundLayerComponent()
        Me.ArcScaleComponent7 = New DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleComponent()
        Me.ArcScaleBackgroundLayerComponent8 = New DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleBackgroundLayerComponent()
        Me.ArcScaleNeedleComponent4 = New DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleNeedleComponent()
        Me.ArcScaleComponent8 = New DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleComponent()
        Me.gaugeAFR = New DevExpress.XtraGauges.Win.GaugeControl()
        Me.grpFaceplateColor = New System.Windows.Forms.GroupBox()
        Me.radioFaceplateColor = New DevExpress.XtraEditors.RadioGroup()
        Me.grpAlarmFlash = New System.Windows.Forms.GroupBox()
        Me.radioFlashType = New DevExpress.XtraEditors.RadioGroup()
        Me.radioFlashSpeed = New DevExpress.XtraEditors.RadioGroup()
        Me.lblFlash = New DevExpress.XtraEditors.LabelControl()
        Me.lblSpeed = New DevExpress.XtraEditors.LabelControl()
        Me.grpDimmer = New System.Windows.Forms.GroupBox()
        Me.radioDimmer = New DevExpress.XtraEditors.RadioGroup()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.tmrSlowRefresh = New System.Windows.Forms.Timer(Me.components)
        Me.tmrConfigurationSave = New System.Windows.Forms.Timer(Me.components)
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.grpDevice = New System.Windows.Forms.GroupBox()
        Me.prgLogger = New System.Windows.Forms.ProgressBar()
        Me.cmdEraseLog = New System.Windows.Forms.Button()
        Me.cmdDownloadLog = New System.Windows.Forms.Button()
        Me.grpGraph = New System.Windows.Forms.GroupBox()
        Me.cmdRecalculate = New System.Windows.Forms.Button()
        Me.cmdClearPoints = New System.Windows.Forms.Button()
        Me.cmdAutoScale = New System.Windows.Forms.Button()
        Me.grpAlarmStatus = New System.Windows.Forms.GroupBox()
        Me.lblAlarmAFR = New System.Windows.Forms.Label()
        Me.lblPressure = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblAlarmSource = New System.Windows.Forms.Label()
        Me.lblSystemStatus = New System.Windows.Forms.Label()
        Me.picSystemStatus = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.tableAlarm = New System.Windows.Forms.TableLayoutPanel()
        Me.cmdResetGraph = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdBL = New System.Windows.Forms.Button()
        Me.lblPointCount = New System.Windows.Forms.Label()
        Me.cmdTestAlarm = New System.Windows.Forms.Button()
        Me.lblLogger = New System.Windows.Forms.Label()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.nudAlarmResetTime = New System.Windows.Forms.NumericUpDown()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.nudGuardTime = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblAlarmRPM = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CircularGauge3 = New DevExpress.XtraGauges.Win.Gauges.Circular.CircularGauge()
        Me.ArcScaleBackgroundLayerComponent5 = New DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleBackgroundLayerComponent()
        Me.ArcScaleComponent5 = New DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleComponent()
        Me.ArcScaleBackgroundLayerComponent6 = New DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleBackgroundLayerComponent()
        Me.ArcScaleNeedleComponent3 = New DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleNeedleComponent()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.chkDisableReset = New System.Windows.Forms.CheckBox()
        Me.grpRPM = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cboLSAlarmOn = New System.Windows.Forms.ComboBox()
        Me.lblBarGraph = New DevExpress.XtraEditors.LabelControl()
        Me.lblDisplay = New DevExpress.XtraEditors.LabelControl()
        Me.gaugeBlack = New DevExpress.XtraGauges.Win.GaugeControl()
        Me.radioDisplay = New DevExpress.XtraEditors.RadioGroup()
        Me.grpLEDColor = New System.Windows.Forms.GroupBox()
        Me.cboPulsesPerRev = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblRPM = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.grpIntensityPicker = New System.Windows.Forms.GroupBox()
        Me.sliderIntensity = New DevComponents.DotNetBar.Controls.Slider()
        Me.lblPresets = New DevExpress.XtraEditors.LabelControl()
        Me.RadioGroup1 = New DevExpress.XtraEditors.RadioGroup()
        Me.sliderBlue = New DevComponents.DotNetBar.Controls.Slider()
        Me.sliderGreen = New DevComponents.DotNetBar.Controls.Slider()
        Me.sliderRed = New DevComponents.DotNetBar.Controls.Slider()
        Me.radioBarGraph = New DevExpress.XtraEditors.RadioGroup()
        Me.grpPressScale = New System.Windows.Forms.GroupBox()
        Me.cboPressScale = New System.Windows.Forms.ComboBox()
        Me.grpAFRScale = New System.Windows.Forms.GroupBox()
        Me.cboAFRScale = New System.Windows.Forms.ComboBox()
        Me.picLED = New System.Windows.Forms.PictureBox()
        Me.picBarGraph = New System.Windows.Forms.PictureBox()
        Me.ArcScaleRangeBarComponent1 = New DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleRangeBarComponent()
        Me.ArcScaleBackgroundLayerComponent10 = New DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleBackgroundLayerComponent()
        Me.ArcScaleBackgroundLayerComponent9 = New DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleBackgroundLayerComponent()
        Me.ArcScaleComponent6 = New DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleComponent()
        Me.GaugeControl1 = New DevExpress.XtraGauges.Win.GaugeControl()
        Me.lblGrnLED = New DevExpress.XtraEditors.LabelControl()
        Me.lblPostOrgLED = New DevExpress.XtraEditors.LabelControl()
        Me.lblPostRedLED = New DevExpress.XtraEditors.LabelControl()
        Me.grpLEDView = New System.Windows.Forms.GroupBox()
        Me.rangePostRedLED = New DevExpress.XtraEditors.RangeTrackBarControl()
        Me.rangePostOrgLED = New DevExpress.XtraEditors.RangeTrackBarControl()
        Me.rangeGrnLED = New DevExpress.XtraEditors.RangeTrackBarControl()
        Me.CircularGauge1 = New DevExpress.XtraGauges.Win.Gauges.Circular.CircularGauge()
        Me.ArcScaleBackgroundLayerComponent11 = New DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleBackgroundLayerComponent()
        Me.ArcScaleComponent9 = New DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleComponent()
        Me.rangePreOrgLED = New DevExpress.XtraEditors.RangeTrackBarControl()
        Me.lblPreOrgLED = New DevExpress.XtraEditors.LabelControl()
        Me.rangePreRedLED = New DevExpress.XtraEditors.RangeTrackBarControl()
        Me.lblPreRedLED = New DevExpress.XtraEditors.LabelControl()
        Me.cbPreOrgLED = New System.Windows.Forms.CheckBox()
        Me.cbPostRedLED = New System.Windows.Forms.CheckBox()
        Me.cbPostOrgLED = New System.Windows.Forms.CheckBox()
        Me.cbPreRedLED = New System.Windows.Forms.CheckBox()
        Me.RadioGroup2 = New DevExpress.XtraEditors.RadioGroup()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.lblPostRedLEDMax = New DevExpress.XtraEditors.LabelControl()
        Me.lblPostOrgLEDMax = New DevExpress.XtraEditors.LabelControl()
        Me.lblGrnLEDMax = New DevExpress.XtraEditors.LabelControl()
        Me.lblPreOrgLEDMax = New DevExpress.XtraEditors.LabelControl()
        Me.lblPostRedLEDMin = New DevExpress.XtraEditors.LabelControl()
        Me.lblGrnLEDMin = New DevExpress.XtraEditors.LabelControl()
        Me.lblPostOrgLEDMin = New DevExpress.XtraEditors.LabelControl()
        Me.lblPreOrgLEDMin = New DevExpress.XtraEditors.LabelControl()
        Me.lblPreRedLEDMax = New DevExpress.XtraEditors.LabelControl()
        Me.lblPreRedLEDMin = New DevExpress.XtraEditors.LabelControl()
        Me.lblChartCount = New System.Windows.Forms.Label()
        Me.lblFuelTemp = New System.Windows.Forms.Label()
        Me.radioSplit = New DevExpress.XtraEditors.RadioGroup()
        Me.lblSplit = New DevExpress.XtraEditors.LabelControl()
        Me.linklblFuelTemp = New System.Windows.Forms.LinkLabel()
        Me.arcScaleRangePreRed = New DevExpress.XtraGauges.Core.Model.ArcScaleRange()
        Me.arcScaleRangePreOrg = New DevExpress.XtraGauges.Core.Model.ArcScaleRange()
        Me.arcScaleRangeGrn = New DevExpress.XtraGauges.Core.Model.ArcScaleRange()
        Me.arcScaleRangePostOrg = New DevExpress.XtraGauges.Core.Model.ArcScaleRange()
        Me.arcScaleRangePostRed = New DevExpress.XtraGauges.Core.Model.ArcScaleRange()
        CircularGauge5 = New DevExpress.XtraGauges.Win.Gauges.Circular.CircularGauge()
        Me.tabSD.SuspendLayout()
        Me.tabSDConfiguration.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.grpDevice.SuspendLayout()
        Me.grpGraph.SuspendLayout()
        Me.grpPressScale.SuspendLayout()
        Me.grpAFRScale.SuspendLayout()
        Me.grpRPM.SuspendLayout()
        Me.grpConfig.SuspendLayout()
        Me.tableAlarm.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.grpAlarmStatus.SuspendLayout()
        Me.tabSDColorPicker.SuspendLayout()
        Me.grpGaugeConfig.SuspendLayout()
        Me.grpDisplayOption.SuspendLayout()
        Me.grpAlarmFlash.SuspendLayout()
        Me.grpDimmer.SuspendLayout()
        Me.grpLEDColor.SuspendLayout()
        Me.grpLEDView.SuspendLayout()
        Me.grpIntensityPicker.SuspendLayout()
        Me.tabSDGauges.SuspendLayout()
        Me.grpLiveGauges.SuspendLayout()
        Me.grpFaceplateColor.SuspendLayout()
        CType(Me.nudGuardTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudAlarmResetTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tmrFastRefresh
        '
        Me.tmrFastRefresh.Interval = 100
        '
        'tmrSlowRefresh
        '
        Me.tmrSlowRefresh.Interval = 1000
        '
        'tmrConfigurationSave
        '
        Me.tmrConfigurationSave.Interval = 1000
        '
        'tabSDConfiguration
        '
        Me.tabSDConfiguration.Controls.Add(Me.grpPressScale)
        Me.tabSDConfiguration.Controls.Add(Me.grpAFRScale)
        Me.tabSDConfiguration.Controls.Add(Me.TChart1)
        Me.tabSDConfiguration.Controls.Add(Me.grpRPM)
        Me.tabSDConfiguration.Controls.Add(Me.grpConfig)
        Me.tabSDConfiguration.Controls.Add(Me.grpAlarmStatus)
        Me.tabSDConfiguration.Controls.Add(Me.TableLayoutPanel1)
        Me.tabSDConfiguration.Location = New System.Drawing.Point(0, 21)
        Me.tabSDConfiguration.Name = "tabSDConfiguration"
        Me.tabSDConfiguration.Padding = New System.Windows.Forms.Padding(0, 0, 175, 0)
        Me.tabSDConfiguration.Size = New System.Drawing.Size(1000, 679)
        Me.tabSDConfiguration.TabIndex = 0
        Me.tabSDConfiguration.Text = "Device Configuration"
        '
        'grpPressScale
        '
        Me.grpPressScale.Controls.Add(Me.cboPressScale)
        Me.grpPressScale.Location = New System.Drawing.Point(653, 321)
        Me.grpPressScale.Name = "grpPressScale"
        Me.grpPressScale.Size = New System.Drawing.Size(170, 48)
        Me.grpPressScale.TabIndex = 1
        Me.grpPressScale.TabStop = False
        Me.grpPressScale.Text = "Pressure Scale"
        '
        'cboPressScale
        '
        Me.cboPressScale.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPressScale.FormattingEnabled = True
        Me.cboPressScale.Items.AddRange(New Object() {"InHg + PSIg", "Bar", "Vacuum (InHg)", "Vacuum (Bar)"})
        Me.cboPressScale.Location = New System.Drawing.Point(8, 18)
        Me.cboPressScale.Name = "cboPressScale"
        Me.cboPressScale.Size = New System.Drawing.Size(154, 21)
        Me.cboPressScale.TabIndex = 0
        '
        'grpAFRScale
        '
        Me.grpAFRScale.Controls.Add(Me.cboAFRScale)
        Me.grpAFRScale.Location = New System.Drawing.Point(653, 371)
        Me.grpAFRScale.Name = "grpAFRScale"
        Me.grpAFRScale.Size = New System.Drawing.Size(170, 48)
        Me.grpAFRScale.TabIndex = 2
        Me.grpAFRScale.TabStop = False
        Me.grpAFRScale.Text = "AFR Scale"
        '
        'cboAFRScale
        '
        Me.cboAFRScale.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAFRScale.FormattingEnabled = True
        Me.cboAFRScale.Items.AddRange(New Object() {"AFR", "Lambda"})
        Me.cboAFRScale.Location = New System.Drawing.Point(8, 18)
        Me.cboAFRScale.Name = "cboAFRScale"
        Me.cboAFRScale.Size = New System.Drawing.Size(154, 21)
        Me.cboAFRScale.TabIndex = 0
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.grpDevice, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.grpGraph, 0, 1)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(825, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(170, 439)
        Me.TableLayoutPanel1.TabIndex = 4
        '
        'grpDevice
        '
        Me.grpDevice.Controls.Add(Me.cmdBL)
        Me.grpDevice.Controls.Add(Me.lblChartCount)
        Me.grpDevice.Controls.Add(Me.lblPointCount)
        Me.grpDevice.Controls.Add(Me.cmdEraseLog)
        Me.grpDevice.Controls.Add(Me.cmdDownloadLog)
        Me.grpDevice.Controls.Add(Me.lblLogger)
        Me.grpDevice.Controls.Add(Me.prgLogger)
        Me.grpDevice.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpDevice.Location = New System.Drawing.Point(3, 3)
        Me.grpDevice.Name = "grpDevice"
        Me.grpDevice.Size = New System.Drawing.Size(164, 223)
        Me.grpDevice.TabIndex = 0
        Me.grpDevice.TabStop = False
        Me.grpDevice.Text = "Data Logger"
        '
        'prgLogger
        '
        Me.prgLogger.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.prgLogger.Location = New System.Drawing.Point(10, 22)
        Me.prgLogger.Name = "prgLogger"
        Me.prgLogger.Size = New System.Drawing.Size(144, 18)
        Me.prgLogger.TabIndex = 0
        Me.prgLogger.Maximum = 100
        '
        'lblLogger
        '
        Me.lblLogger.AutoSize = True
        Me.lblLogger.Location = New System.Drawing.Point(10, 44)
        Me.lblLogger.Name = "lblLogger"
        Me.lblLogger.TabIndex = 1
        Me.lblLogger.Text = "0.0%"
        '
        'cmdDownloadLog
        '
        Me.cmdDownloadLog.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.cmdDownloadLog.Location = New System.Drawing.Point(10, 64)
        Me.cmdDownloadLog.Name = "cmdDownloadLog"
        Me.cmdDownloadLog.Size = New System.Drawing.Size(144, 28)
        Me.cmdDownloadLog.TabIndex = 2
        Me.cmdDownloadLog.Text = "Download Log"
        Me.cmdDownloadLog.UseVisualStyleBackColor = True
        '
        'cmdEraseLog
        '
        Me.cmdEraseLog.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.cmdEraseLog.Location = New System.Drawing.Point(10, 96)
        Me.cmdEraseLog.Name = "cmdEraseLog"
        Me.cmdEraseLog.Size = New System.Drawing.Size(144, 28)
        Me.cmdEraseLog.TabIndex = 3
        Me.cmdEraseLog.Text = "Erase Log"
        Me.cmdEraseLog.UseVisualStyleBackColor = True
        '
        'lblPointCount
        '
        Me.lblPointCount.AutoSize = True
        Me.lblPointCount.Location = New System.Drawing.Point(10, 132)
        Me.lblPointCount.Name = "lblPointCount"
        Me.lblPointCount.TabIndex = 4
        Me.lblPointCount.Text = "0"
        '
        'lblChartCount
        '
        Me.lblChartCount.AutoSize = True
        Me.lblChartCount.Location = New System.Drawing.Point(80, 132)
        Me.lblChartCount.Name = "lblChartCount"
        Me.lblChartCount.TabIndex = 5
        Me.lblChartCount.Text = "0"
        '
        'cmdBL
        '
        Me.cmdBL.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.cmdBL.Location = New System.Drawing.Point(10, 152)
        Me.cmdBL.Name = "cmdBL"
        Me.cmdBL.Size = New System.Drawing.Size(144, 28)
        Me.cmdBL.TabIndex = 6
        Me.cmdBL.Text = "Reset"
        Me.cmdBL.UseVisualStyleBackColor = True
        '
        'grpGraph
        '
        Me.grpGraph.Controls.Add(Me.cmdResetGraph)
        Me.grpGraph.Controls.Add(Me.cmdClearPoints)
        Me.grpGraph.Controls.Add(Me.cmdRecalculate)
        Me.grpGraph.Controls.Add(Me.cmdAutoScale)
        Me.grpGraph.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpGraph.Location = New System.Drawing.Point(3, 232)
        Me.grpGraph.Name = "grpGraph"
        Me.grpGraph.Size = New System.Drawing.Size(164, 223)
        Me.grpGraph.TabIndex = 1
        Me.grpGraph.TabStop = False
        Me.grpGraph.Text = "Graph"
        '
        'cmdAutoScale
        '
        Me.cmdAutoScale.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.cmdAutoScale.Location = New System.Drawing.Point(10, 22)
        Me.cmdAutoScale.Name = "cmdAutoScale"
        Me.cmdAutoScale.Size = New System.Drawing.Size(144, 28)
        Me.cmdAutoScale.TabIndex = 0
        Me.cmdAutoScale.Text = "Auto Scale"
        Me.cmdAutoScale.UseVisualStyleBackColor = True
        '
        'cmdRecalculate
        '
        Me.cmdRecalculate.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.cmdRecalculate.Location = New System.Drawing.Point(10, 54)
        Me.cmdRecalculate.Name = "cmdRecalculate"
        Me.cmdRecalculate.Size = New System.Drawing.Size(144, 28)
        Me.cmdRecalculate.TabIndex = 1
        Me.cmdRecalculate.Text = "Recalculate"
        Me.cmdRecalculate.UseVisualStyleBackColor = True
        '
        'cmdClearPoints
        '
        Me.cmdClearPoints.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.cmdClearPoints.Location = New System.Drawing.Point(10, 86)
        Me.cmdClearPoints.Name = "cmdClearPoints"
        Me.cmdClearPoints.Size = New System.Drawing.Size(144, 28)
        Me.cmdClearPoints.TabIndex = 2
        Me.cmdClearPoints.Text = "Clear Points"
        Me.cmdClearPoints.UseVisualStyleBackColor = True
        '
        'cmdResetGraph
        '
        Me.cmdResetGraph.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.cmdResetGraph.Location = New System.Drawing.Point(10, 118)
        Me.cmdResetGraph.Name = "cmdResetGraph"
        Me.cmdResetGraph.Size = New System.Drawing.Size(144, 28)
        Me.cmdResetGraph.TabIndex = 3
        Me.cmdResetGraph.Text = "Reset Graph"
        Me.cmdResetGraph.UseVisualStyleBackColor = True
        '
        'grpRPM
        '
        Me.grpRPM.Controls.Add(Me.Label10)
        Me.grpRPM.Controls.Add(Me.linklblFuelTemp)
        Me.grpRPM.Controls.Add(Me.lblFuelTemp)
        Me.grpRPM.Controls.Add(Me.Label2)
        Me.grpRPM.Controls.Add(Me.Label9)
        Me.grpRPM.Controls.Add(Me.lblRPM)
        Me.grpRPM.Controls.Add(Me.Label7)
        Me.grpRPM.Location = New System.Drawing.Point(0, 439)
        Me.grpRPM.Name = "grpRPM"
        Me.grpRPM.Size = New System.Drawing.Size(650, 60)
        Me.grpRPM.TabIndex = 5
        Me.grpRPM.TabStop = False
        Me.grpRPM.Text = "Flex Fuel Sensor"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(15, 27)
        Me.Label7.Name = "Label7"
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Ethanol Content:"
        '
        'lblRPM
        '
        Me.lblRPM.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRPM.AutoSize = True
        Me.lblRPM.Location = New System.Drawing.Point(120, 25)
        Me.lblRPM.Name = "lblRPM"
        Me.lblRPM.TabIndex = 1
        Me.lblRPM.Text = "0"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(160, 27)
        Me.Label9.Name = "Label9"
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "%"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(240, 27)
        Me.Label2.Name = "Label2"
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Fuel Temperature:"
        '
        'lblFuelTemp
        '
        Me.lblFuelTemp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFuelTemp.AutoSize = True
        Me.lblFuelTemp.Location = New System.Drawing.Point(355, 25)
        Me.lblFuelTemp.Name = "lblFuelTemp"
        Me.lblFuelTemp.TabIndex = 4
        Me.lblFuelTemp.Text = "0"
        '
        'linklblFuelTemp
        '
        Me.linklblFuelTemp.AutoSize = True
        Me.linklblFuelTemp.Location = New System.Drawing.Point(395, 27)
        Me.linklblFuelTemp.Name = "linklblFuelTemp"
        Me.linklblFuelTemp.TabIndex = 5
        Me.linklblFuelTemp.Text = "(degC)"
        Me.linklblFuelTemp.TabStop = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(480, 27)
        Me.Label10.Name = "Label10"
        Me.Label10.TabIndex = 6
        Me.Label10.Text = "Label10"
        Me.Label10.Visible = False
        '
        'grpConfig
        '
        Me.grpConfig.Controls.Add(Me.tableAlarm)
        Me.grpConfig.Location = New System.Drawing.Point(0, 509)
        Me.grpConfig.Name = "grpConfig"
        Me.grpConfig.Size = New System.Drawing.Size(650, 160)
        Me.grpConfig.TabIndex = 6
        Me.grpConfig.TabStop = False
        Me.grpConfig.Text = "Alarm Configuration"
        '
        'tableAlarm
        '
        Me.tableAlarm.ColumnCount = 2
        Me.tableAlarm.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tableAlarm.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tableAlarm.Controls.Add(Me.TableLayoutPanel3, 0, 0)
        Me.tableAlarm.Controls.Add(Me.TableLayoutPanel2, 0, 1)
        Me.tableAlarm.Controls.Add(Me.TableLayoutPanel4, 1, 0)
        Me.tableAlarm.Location = New System.Drawing.Point(35, 30)
        Me.tableAlarm.Name = "tableAlarm"
        Me.tableAlarm.RowCount = 3
        Me.tableAlarm.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tableAlarm.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tableAlarm.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tableAlarm.SetRowSpan(Me.TableLayoutPanel2, 2)
        Me.tableAlarm.SetRowSpan(Me.TableLayoutPanel4, 3)
        Me.tableAlarm.Size = New System.Drawing.Size(580, 120)
        Me.tableAlarm.TabIndex = 0
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 2
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 60.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.nudGuardTime, 1, 0)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 1
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.00000!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(284, 34)
        Me.TableLayoutPanel3.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Anchor = CType(System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Guard Time (ms)"
        '
        'nudGuardTime
        '
        Me.nudGuardTime.Anchor = CType(System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.nudGuardTime.Location = New System.Drawing.Point(171, 7)
        Me.nudGuardTime.Name = "nudGuardTime"
        Me.nudGuardTime.Size = New System.Drawing.Size(80, 20)
        Me.nudGuardTime.TabIndex = 1
        Me.nudGuardTime.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudGuardTime.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 60.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.Label11, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.nudAlarmResetTime, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.chkDisableReset, 0, 1)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 43)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 2
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.00000!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.00000!))
        Me.TableLayoutPanel2.SetColumnSpan(Me.chkDisableReset, 2)
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(284, 74)
        Me.TableLayoutPanel2.TabIndex = 1
        '
        'Label11
        '
        Me.Label11.Anchor = CType(System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(3, 10)
        Me.Label11.Name = "Label11"
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "Alarm Reset Time (s)"
        '
        'nudAlarmResetTime
        '
        Me.nudAlarmResetTime.Anchor = CType(System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.nudAlarmResetTime.Location = New System.Drawing.Point(171, 7)
        Me.nudAlarmResetTime.Name = "nudAlarmResetTime"
        Me.nudAlarmResetTime.Size = New System.Drawing.Size(80, 20)
        Me.nudAlarmResetTime.TabIndex = 1
        Me.nudAlarmResetTime.Maximum = New Decimal(New Integer() {98, 0, 0, 0})
        '
        'chkDisableReset
        '
        Me.chkDisableReset.Anchor = CType(System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.chkDisableReset.AutoSize = True
        Me.chkDisableReset.Location = New System.Drawing.Point(3, 44)
        Me.chkDisableReset.Name = "chkDisableReset"
        Me.chkDisableReset.TabIndex = 2
        Me.chkDisableReset.Text = "Disable Reset"
        Me.chkDisableReset.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.ColumnCount = 2
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 60.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.Label4, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.cboLSAlarmOn, 1, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.Label6, 0, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.cboPulsesPerRev, 1, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.Label3, 0, 2)
        Me.TableLayoutPanel4.Controls.Add(Me.NumericUpDown1, 1, 2)
        Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(293, 3)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 3
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(284, 114)
        Me.TableLayoutPanel4.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.Anchor = CType(System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 12)
        Me.Label4.Name = "Label4"
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "LS Output on Alarm"
        '
        'cboLSAlarmOn
        '
        Me.cboLSAlarmOn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLSAlarmOn.FormattingEnabled = True
        Me.cboLSAlarmOn.Items.AddRange(New Object() {"On", "Off"})
        Me.cboLSAlarmOn.Anchor = CType(System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.cboLSAlarmOn.Location = New System.Drawing.Point(171, 9)
        Me.cboLSAlarmOn.Name = "cboLSAlarmOn"
        Me.cboLSAlarmOn.Size = New System.Drawing.Size(100, 21)
        Me.cboLSAlarmOn.TabIndex = 1
        '
        'Label6
        '
        Me.Label6.Anchor = CType(System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(3, 50)
        Me.Label6.Name = "Label6"
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "Pulses per Rev"
        '
        'cboPulsesPerRev
        '
        Me.cboPulsesPerRev.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPulsesPerRev.FormattingEnabled = True
        Me.cboPulsesPerRev.Items.AddRange(New Object() {"Disabled", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16"})
        Me.cboPulsesPerRev.Anchor = CType(System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.cboPulsesPerRev.Location = New System.Drawing.Point(171, 47)
        Me.cboPulsesPerRev.Name = "cboPulsesPerRev"
        Me.cboPulsesPerRev.Size = New System.Drawing.Size(100, 21)
        Me.cboPulsesPerRev.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.Anchor = CType(System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 88)
        Me.Label3.Name = "Label3"
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Label3"
        Me.Label3.Visible = False
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Anchor = CType(System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.NumericUpDown1.Location = New System.Drawing.Point(171, 85)
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(80, 20)
        Me.NumericUpDown1.TabIndex = 5
        Me.NumericUpDown1.Visible = False
        '
        'grpAlarmStatus
        '
        Me.grpAlarmStatus.Controls.Add(Me.PictureBox1)
        Me.grpAlarmStatus.Controls.Add(Me.cmdTestAlarm)
        Me.grpAlarmStatus.Controls.Add(Me.lblAlarmRPM)
        Me.grpAlarmStatus.Controls.Add(Me.Label5)
        Me.grpAlarmStatus.Controls.Add(Me.lblAlarmAFR)
        Me.grpAlarmStatus.Controls.Add(Me.Label13)
        Me.grpAlarmStatus.Controls.Add(Me.lblPressure)
        Me.grpAlarmStatus.Controls.Add(Me.Label12)
        Me.grpAlarmStatus.Controls.Add(Me.lblAlarmSource)
        Me.grpAlarmStatus.Controls.Add(Me.Label8)
        Me.grpAlarmStatus.Controls.Add(Me.lblSystemStatus)
        Me.grpAlarmStatus.Controls.Add(Me.picSystemStatus)
        Me.grpAlarmStatus.Location = New System.Drawing.Point(655, 439)
        Me.grpAlarmStatus.Name = "grpAlarmStatus"
        Me.grpAlarmStatus.Size = New System.Drawing.Size(340, 230)
        Me.grpAlarmStatus.TabIndex = 7
        Me.grpAlarmStatus.TabStop = False
        Me.grpAlarmStatus.Text = "Alarm Status"
        '
        'picSystemStatus
        '
        Me.picSystemStatus.BackgroundImage = Global.ConfigurationTool.My.Resources.Resources.led_circle_grey_svg
        Me.picSystemStatus.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.picSystemStatus.Location = New System.Drawing.Point(15, 22)
        Me.picSystemStatus.Name = "picSystemStatus"
        Me.picSystemStatus.Size = New System.Drawing.Size(24, 24)
        Me.picSystemStatus.TabStop = False
        '
        'lblSystemStatus
        '
        Me.lblSystemStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSystemStatus.AutoSize = True
        Me.lblSystemStatus.Location = New System.Drawing.Point(45, 26)
        Me.lblSystemStatus.Name = "lblSystemStatus"
        Me.lblSystemStatus.TabIndex = 0
        Me.lblSystemStatus.Text = "Offline"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(15, 62)
        Me.Label8.Name = "Label8"
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "Alarm Source:"
        '
        'lblAlarmSource
        '
        Me.lblAlarmSource.AutoSize = True
        Me.lblAlarmSource.Location = New System.Drawing.Point(175, 62)
        Me.lblAlarmSource.Name = "lblAlarmSource"
        Me.lblAlarmSource.TabIndex = 2
        Me.lblAlarmSource.Text = "No Alarm"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(15, 87)
        Me.Label12.Name = "Label12"
        Me.Label12.TabIndex = 3
        Me.Label12.Text = "Alarm Press (InHg + PSIg):"
        '
        'lblPressure
        '
        Me.lblPressure.AutoSize = True
        Me.lblPressure.Location = New System.Drawing.Point(175, 87)
        Me.lblPressure.Name = "lblPressure"
        Me.lblPressure.TabIndex = 4
        Me.lblPressure.Text = "N/A"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(15, 112)
        Me.Label13.Name = "Label13"
        Me.Label13.TabIndex = 5
        Me.Label13.Text = "Alarm AFR:"
        '
        'lblAlarmAFR
        '
        Me.lblAlarmAFR.AutoSize = True
        Me.lblAlarmAFR.Location = New System.Drawing.Point(175, 112)
        Me.lblAlarmAFR.Name = "lblAlarmAFR"
        Me.lblAlarmAFR.TabIndex = 6
        Me.lblAlarmAFR.Text = "N/A"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(15, 137)
        Me.Label5.Name = "Label5"
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Alarm RPM:"
        '
        'lblAlarmRPM
        '
        Me.lblAlarmRPM.AutoSize = True
        Me.lblAlarmRPM.Location = New System.Drawing.Point(175, 137)
        Me.lblAlarmRPM.Name = "lblAlarmRPM"
        Me.lblAlarmRPM.TabIndex = 8
        Me.lblAlarmRPM.Text = "N/A"
        '
        'cmdTestAlarm
        '
        Me.cmdTestAlarm.Location = New System.Drawing.Point(15, 175)
        Me.cmdTestAlarm.Name = "cmdTestAlarm"
        Me.cmdTestAlarm.Size = New System.Drawing.Size(120, 30)
        Me.cmdTestAlarm.TabIndex = 9
        Me.cmdTestAlarm.Text = "Test Alarm"
        Me.cmdTestAlarm.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(300, 22)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(24, 24)
        Me.PictureBox1.TabStop = False
        Me.PictureBox1.Visible = False
        '
        'tabSDColorPicker
        '
        Me.tabSDColorPicker.Controls.Add(Me.grpGaugeConfig)
        Me.tabSDColorPicker.Controls.Add(Me.grpIntensityPicker)
        Me.tabSDColorPicker.Padding = New System.Windows.Forms.Padding(0, 0, 331, 0)
        Me.tabSDColorPicker.Location = New System.Drawing.Point(0, 21)
        Me.tabSDColorPicker.Name = "tabSDColorPicker"
        Me.tabSDColorPicker.Size = New System.Drawing.Size(1000, 679)
        Me.tabSDColorPicker.TabIndex = 1
        Me.tabSDColorPicker.Text = "Gauge Configuration"
        '
        'grpGaugeConfig
        '
        Me.grpGaugeConfig.Controls.Add(Me.grpLEDView)
        Me.grpGaugeConfig.Controls.Add(Me.grpLEDColor)
        Me.grpGaugeConfig.Controls.Add(Me.grpDimmer)
        Me.grpGaugeConfig.Controls.Add(Me.grpAlarmFlash)
        Me.grpGaugeConfig.Controls.Add(Me.grpDisplayOption)
        Me.grpGaugeConfig.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpGaugeConfig.Location = New System.Drawing.Point(0, 0)
        Me.grpGaugeConfig.Name = "grpGaugeConfig"
        Me.grpGaugeConfig.Size = New System.Drawing.Size(1000, 679)
        Me.grpGaugeConfig.TabIndex = 0
        Me.grpGaugeConfig.TabStop = False
        '
        'grpDisplayOption
        '
        Me.grpDisplayOption.Controls.Add(Me.radioBarGraph)
        Me.grpDisplayOption.Controls.Add(Me.picBarGraph)
        Me.grpDisplayOption.Controls.Add(Me.lblBarGraph)
        Me.grpDisplayOption.Controls.Add(Me.radioSplit)
        Me.grpDisplayOption.Controls.Add(Me.lblSplit)
        Me.grpDisplayOption.Controls.Add(Me.radioDisplay)
        Me.grpDisplayOption.Controls.Add(Me.picLED)
        Me.grpDisplayOption.Controls.Add(Me.lblDisplay)
        Me.grpDisplayOption.Location = New System.Drawing.Point(5, 5)
        Me.grpDisplayOption.Name = "grpDisplayOption"
        Me.grpDisplayOption.Size = New System.Drawing.Size(326, 669)
        Me.grpDisplayOption.TabIndex = 0
        Me.grpDisplayOption.TabStop = False
        Me.grpDisplayOption.Text = "Display Options"
        '
        'lblDisplay
        '
        Me.lblDisplay.Location = New System.Drawing.Point(126, 71)
        Me.lblDisplay.Name = "lblDisplay"
        Me.lblDisplay.Text = "Digital Display"
        '
        'picLED
        '
        Me.picLED.BackgroundImage = Global.ConfigurationTool.My.Resources.Resources.gauge_display
        Me.picLED.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.picLED.Location = New System.Drawing.Point(66, 57)
        Me.picLED.Name = "picLED"
        Me.picLED.Size = New System.Drawing.Size(50, 40)
        Me.picLED.TabStop = False
        '
        'radioDisplay
        '
        Me.radioDisplay.Location = New System.Drawing.Point(88, 123)
        Me.radioDisplay.Name = "radioDisplay"
        Me.radioDisplay.Size = New System.Drawing.Size(150, 96)
        Me.radioDisplay.TabIndex = 0
        Me.radioDisplay.Properties.Items.Add(New DevExpress.XtraEditors.Repository.RadioGroupItem("InHg / PSIg", "InHg / PSIg"))
        Me.radioDisplay.Properties.Items.Add(New DevExpress.XtraEditors.Repository.RadioGroupItem("Bar", "Bar"))
        Me.radioDisplay.Properties.Items.Add(New DevExpress.XtraEditors.Repository.RadioGroupItem("Lambda", "Lambda"))
        Me.radioDisplay.Properties.Items.Add(New DevExpress.XtraEditors.Repository.RadioGroupItem("AFR", "AFR"))
        '
        'lblSplit
        '
        Me.lblSplit.Location = New System.Drawing.Point(133, 230)
        Me.lblSplit.Name = "lblSplit"
        Me.lblSplit.Text = "Split Display"
        '
        'radioSplit
        '
        Me.radioSplit.Location = New System.Drawing.Point(88, 245)
        Me.radioSplit.Name = "radioSplit"
        Me.radioSplit.Size = New System.Drawing.Size(150, 50)
        Me.radioSplit.TabIndex = 1
        Me.radioSplit.Properties.Items.Add(New DevExpress.XtraEditors.Repository.RadioGroupItem("Off", "Off"))
        Me.radioSplit.Properties.Items.Add(New DevExpress.XtraEditors.Repository.RadioGroupItem("Flex %", "Flex %"))
        '
        'lblBarGraph
        '
        Me.lblBarGraph.Location = New System.Drawing.Point(148, 339)
        Me.lblBarGraph.Name = "lblBarGraph"
        Me.lblBarGraph.Text = "Bar Graph"
        '
        'picBarGraph
        '
        Me.picBarGraph.BackgroundImage = Global.ConfigurationTool.My.Resources.Resources.gauge_bar
        Me.picBarGraph.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.picBarGraph.Location = New System.Drawing.Point(66, 325)
        Me.picBarGraph.Name = "picBarGraph"
        Me.picBarGraph.Size = New System.Drawing.Size(50, 40)
        Me.picBarGraph.TabStop = False
        '
        'radioBarGraph
        '
        Me.radioBarGraph.Location = New System.Drawing.Point(88, 391)
        Me.radioBarGraph.Name = "radioBarGraph"
        Me.radioBarGraph.Size = New System.Drawing.Size(150, 96)
        Me.radioBarGraph.TabIndex = 2
        Me.radioBarGraph.Properties.Items.Add(New DevExpress.XtraEditors.Repository.RadioGroupItem("InHg / PSIg", "InHg / PSIg"))
        Me.radioBarGraph.Properties.Items.Add(New DevExpress.XtraEditors.Repository.RadioGroupItem("Vacuum (InHg)", "Vacuum (InHg)"))
        Me.radioBarGraph.Properties.Items.Add(New DevExpress.XtraEditors.Repository.RadioGroupItem("Lambda", "Lambda"))
        Me.radioBarGraph.Properties.Items.Add(New DevExpress.XtraEditors.Repository.RadioGroupItem("AFR", "AFR"))
        '
        'grpAlarmFlash
        '
        Me.grpAlarmFlash.Controls.Add(Me.radioFlashSpeed)
        Me.grpAlarmFlash.Controls.Add(Me.lblSpeed)
        Me.grpAlarmFlash.Controls.Add(Me.radioFlashType)
        Me.grpAlarmFlash.Controls.Add(Me.lblFlash)
        Me.grpAlarmFlash.Location = New System.Drawing.Point(336, 5)
        Me.grpAlarmFlash.Name = "grpAlarmFlash"
        Me.grpAlarmFlash.Size = New System.Drawing.Size(326, 339)
        Me.grpAlarmFlash.TabIndex = 1
        Me.grpAlarmFlash.TabStop = False
        Me.grpAlarmFlash.Text = "Alarm Flash"
        '
        'lblFlash
        '
        Me.lblFlash.Location = New System.Drawing.Point(136, 71)
        Me.lblFlash.Name = "lblFlash"
        Me.lblFlash.Text = "Flash Type"
        Me.lblFlash.Visible = False
        '
        'radioFlashType
        '
        Me.radioFlashType.Location = New System.Drawing.Point(88, 97)
        Me.radioFlashType.Name = "radioFlashType"
        Me.radioFlashType.Size = New System.Drawing.Size(150, 96)
        Me.radioFlashType.TabIndex = 0
        Me.radioFlashType.Visible = False
        Me.radioFlashType.Properties.Items.Add(New DevExpress.XtraEditors.Repository.RadioGroupItem("Nothing", "Nothing"))
        Me.radioFlashType.Properties.Items.Add(New DevExpress.XtraEditors.Repository.RadioGroupItem("Mode 1", "Mode 1"))
        Me.radioFlashType.Properties.Items.Add(New DevExpress.XtraEditors.Repository.RadioGroupItem("Mode 2", "Mode 2"))
        Me.radioFlashType.Properties.Items.Add(New DevExpress.XtraEditors.Repository.RadioGroupItem("Mode 3", "Mode 3"))
        '
        'lblSpeed
        '
        Me.lblSpeed.Location = New System.Drawing.Point(133, 71)
        Me.lblSpeed.Name = "lblSpeed"
        Me.lblSpeed.Text = "Flash Speed"
        '
        'radioFlashSpeed
        '
        Me.radioFlashSpeed.Location = New System.Drawing.Point(88, 97)
        Me.radioFlashSpeed.Name = "radioFlashSpeed"
        Me.radioFlashSpeed.Size = New System.Drawing.Size(150, 50)
        Me.radioFlashSpeed.TabIndex = 1
        Me.radioFlashSpeed.Properties.Items.Add(New DevExpress.XtraEditors.Repository.RadioGroupItem("Slow", "Slow"))
        Me.radioFlashSpeed.Properties.Items.Add(New DevExpress.XtraEditors.Repository.RadioGroupItem("Fast", "Fast"))
        '
        'grpDimmer
        '
        Me.grpDimmer.Controls.Add(Me.radioDimmer)
        Me.grpDimmer.Location = New System.Drawing.Point(336, 349)
        Me.grpDimmer.Name = "grpDimmer"
        Me.grpDimmer.Size = New System.Drawing.Size(326, 320)
        Me.grpDimmer.TabIndex = 2
        Me.grpDimmer.TabStop = False
        Me.grpDimmer.Text = "Dimmer Input"
        '
        'radioDimmer
        '
        Me.radioDimmer.Location = New System.Drawing.Point(88, 135)
        Me.radioDimmer.Name = "radioDimmer"
        Me.radioDimmer.Size = New System.Drawing.Size(150, 50)
        Me.radioDimmer.TabIndex = 0
        Me.radioDimmer.Properties.Items.Add(New DevExpress.XtraEditors.Repository.RadioGroupItem("12V", "12V"))
        Me.radioDimmer.Properties.Items.Add(New DevExpress.XtraEditors.Repository.RadioGroupItem("GND", "GND"))
        '
        'grpLEDColor
        '
        Me.grpLEDColor.Controls.Add(Me.rangePreRedLED)
        Me.grpLEDColor.Controls.Add(Me.lblPreRedLED)
        Me.grpLEDColor.Controls.Add(Me.lblPreRedLEDMin)
        Me.grpLEDColor.Controls.Add(Me.lblPreRedLEDMax)
        Me.grpLEDColor.Controls.Add(Me.cbPreRedLED)
        Me.grpLEDColor.Controls.Add(Me.rangePreOrgLED)
        Me.grpLEDColor.Controls.Add(Me.lblPreOrgLED)
        Me.grpLEDColor.Controls.Add(Me.lblPreOrgLEDMin)
        Me.grpLEDColor.Controls.Add(Me.lblPreOrgLEDMax)
        Me.grpLEDColor.Controls.Add(Me.cbPreOrgLED)
        Me.grpLEDColor.Controls.Add(Me.rangeGrnLED)
        Me.grpLEDColor.Controls.Add(Me.lblGrnLED)
        Me.grpLEDColor.Controls.Add(Me.lblGrnLEDMin)
        Me.grpLEDColor.Controls.Add(Me.lblGrnLEDMax)
        Me.grpLEDColor.Controls.Add(Me.rangePostOrgLED)
        Me.grpLEDColor.Controls.Add(Me.lblPostOrgLED)
        Me.grpLEDColor.Controls.Add(Me.lblPostOrgLEDMin)
        Me.grpLEDColor.Controls.Add(Me.lblPostOrgLEDMax)
        Me.grpLEDColor.Controls.Add(Me.cbPostOrgLED)
        Me.grpLEDColor.Controls.Add(Me.rangePostRedLED)
        Me.grpLEDColor.Controls.Add(Me.lblPostRedLED)
        Me.grpLEDColor.Controls.Add(Me.lblPostRedLEDMin)
        Me.grpLEDColor.Controls.Add(Me.lblPostRedLEDMax)
        Me.grpLEDColor.Controls.Add(Me.cbPostRedLED)
        Me.grpLEDColor.Location = New System.Drawing.Point(667, 5)
        Me.grpLEDColor.Name = "grpLEDColor"
        Me.grpLEDColor.Size = New System.Drawing.Size(326, 404)
        Me.grpLEDColor.TabIndex = 3
        Me.grpLEDColor.TabStop = False
        Me.grpLEDColor.Text = "LED Bar Graph Colours"
        '
        'lblPreRedLED
        '
        Me.lblPreRedLED.AutoSize = False
        Me.lblPreRedLED.Location = New System.Drawing.Point(15, 43)
        Me.lblPreRedLED.Name = "lblPreRedLED"
        Me.lblPreRedLED.Size = New System.Drawing.Size(75, 17)
        Me.lblPreRedLED.Text = "Pre Red"
        '
        'lblPreRedLEDMin
        '
        Me.lblPreRedLEDMin.AutoSize = False
        Me.lblPreRedLEDMin.Location = New System.Drawing.Point(100, 43)
        Me.lblPreRedLEDMin.Name = "lblPreRedLEDMin"
        Me.lblPreRedLEDMin.Size = New System.Drawing.Size(55, 17)
        Me.lblPreRedLEDMin.Text = "MIN: 0"
        '
        'lblPreRedLEDMax
        '
        Me.lblPreRedLEDMax.AutoSize = False
        Me.lblPreRedLEDMax.Location = New System.Drawing.Point(170, 43)
        Me.lblPreRedLEDMax.Name = "lblPreRedLEDMax"
        Me.lblPreRedLEDMax.Size = New System.Drawing.Size(55, 17)
        Me.lblPreRedLEDMax.Text = "MAX: 0"
        '
        'cbPreRedLED
        '
        Me.cbPreRedLED.AutoSize = True
        Me.cbPreRedLED.Location = New System.Drawing.Point(240, 41)
        Me.cbPreRedLED.Name = "cbPreRedLED"
        Me.cbPreRedLED.TabIndex = 0
        Me.cbPreRedLED.Text = "Enable"
        Me.cbPreRedLED.UseVisualStyleBackColor = True
        '
        'rangePreRedLED
        '
        Me.rangePreRedLED.Properties.Minimum = 0
        Me.rangePreRedLED.Properties.Maximum = 24
        Me.rangePreRedLED.Location = New System.Drawing.Point(15, 62)
        Me.rangePreRedLED.Name = "rangePreRedLED"
        Me.rangePreRedLED.Size = New System.Drawing.Size(306, 30)
        Me.rangePreRedLED.TabIndex = 1
        '
        'lblPreOrgLED
        '
        Me.lblPreOrgLED.AutoSize = False
        Me.lblPreOrgLED.Location = New System.Drawing.Point(15, 110)
        Me.lblPreOrgLED.Name = "lblPreOrgLED"
        Me.lblPreOrgLED.Size = New System.Drawing.Size(75, 17)
        Me.lblPreOrgLED.Text = "Pre Orange"
        '
        'lblPreOrgLEDMin
        '
        Me.lblPreOrgLEDMin.AutoSize = False
        Me.lblPreOrgLEDMin.Location = New System.Drawing.Point(100, 110)
        Me.lblPreOrgLEDMin.Name = "lblPreOrgLEDMin"
        Me.lblPreOrgLEDMin.Size = New System.Drawing.Size(55, 17)
        Me.lblPreOrgLEDMin.Text = "MIN: 0"
        '
        'lblPreOrgLEDMax
        '
        Me.lblPreOrgLEDMax.AutoSize = False
        Me.lblPreOrgLEDMax.Location = New System.Drawing.Point(170, 110)
        Me.lblPreOrgLEDMax.Name = "lblPreOrgLEDMax"
        Me.lblPreOrgLEDMax.Size = New System.Drawing.Size(55, 17)
        Me.lblPreOrgLEDMax.Text = "MAX: 0"
        '
        'cbPreOrgLED
        '
        Me.cbPreOrgLED.AutoSize = True
        Me.cbPreOrgLED.Location = New System.Drawing.Point(240, 108)
        Me.cbPreOrgLED.Name = "cbPreOrgLED"
        Me.cbPreOrgLED.TabIndex = 2
        Me.cbPreOrgLED.Text = "Enable"
        Me.cbPreOrgLED.UseVisualStyleBackColor = True
        '
        'rangePreOrgLED
        '
        Me.rangePreOrgLED.Properties.Minimum = 0
        Me.rangePreOrgLED.Properties.Maximum = 24
        Me.rangePreOrgLED.Location = New System.Drawing.Point(15, 129)
        Me.rangePreOrgLED.Name = "rangePreOrgLED"
        Me.rangePreOrgLED.Size = New System.Drawing.Size(306, 30)
        Me.rangePreOrgLED.TabIndex = 3
        '
        'lblGrnLED
        '
        Me.lblGrnLED.AutoSize = False
        Me.lblGrnLED.Location = New System.Drawing.Point(15, 178)
        Me.lblGrnLED.Name = "lblGrnLED"
        Me.lblGrnLED.Size = New System.Drawing.Size(75, 17)
        Me.lblGrnLED.Text = "Green"
        '
        'lblGrnLEDMin
        '
        Me.lblGrnLEDMin.AutoSize = False
        Me.lblGrnLEDMin.Location = New System.Drawing.Point(100, 178)
        Me.lblGrnLEDMin.Name = "lblGrnLEDMin"
        Me.lblGrnLEDMin.Size = New System.Drawing.Size(55, 17)
        Me.lblGrnLEDMin.Text = "MIN: 0"
        '
        'lblGrnLEDMax
        '
        Me.lblGrnLEDMax.AutoSize = False
        Me.lblGrnLEDMax.Location = New System.Drawing.Point(170, 178)
        Me.lblGrnLEDMax.Name = "lblGrnLEDMax"
        Me.lblGrnLEDMax.Size = New System.Drawing.Size(55, 17)
        Me.lblGrnLEDMax.Text = "MAX: 0"
        '
        'rangeGrnLED
        '
        Me.rangeGrnLED.Properties.Minimum = 0
        Me.rangeGrnLED.Properties.Maximum = 24
        Me.rangeGrnLED.Location = New System.Drawing.Point(15, 197)
        Me.rangeGrnLED.Name = "rangeGrnLED"
        Me.rangeGrnLED.Size = New System.Drawing.Size(306, 30)
        Me.rangeGrnLED.TabIndex = 4
        '
        'lblPostOrgLED
        '
        Me.lblPostOrgLED.AutoSize = False
        Me.lblPostOrgLED.Location = New System.Drawing.Point(15, 245)
        Me.lblPostOrgLED.Name = "lblPostOrgLED"
        Me.lblPostOrgLED.Size = New System.Drawing.Size(75, 17)
        Me.lblPostOrgLED.Text = "Post Orange"
        '
        'lblPostOrgLEDMin
        '
        Me.lblPostOrgLEDMin.AutoSize = False
        Me.lblPostOrgLEDMin.Location = New System.Drawing.Point(100, 245)
        Me.lblPostOrgLEDMin.Name = "lblPostOrgLEDMin"
        Me.lblPostOrgLEDMin.Size = New System.Drawing.Size(55, 17)
        Me.lblPostOrgLEDMin.Text = "MIN: 0"
        '
        'lblPostOrgLEDMax
        '
        Me.lblPostOrgLEDMax.AutoSize = False
        Me.lblPostOrgLEDMax.Location = New System.Drawing.Point(170, 245)
        Me.lblPostOrgLEDMax.Name = "lblPostOrgLEDMax"
        Me.lblPostOrgLEDMax.Size = New System.Drawing.Size(55, 17)
        Me.lblPostOrgLEDMax.Text = "MAX: 0"
        '
        'cbPostOrgLED
        '
        Me.cbPostOrgLED.AutoSize = True
        Me.cbPostOrgLED.Location = New System.Drawing.Point(240, 243)
        Me.cbPostOrgLED.Name = "cbPostOrgLED"
        Me.cbPostOrgLED.TabIndex = 5
        Me.cbPostOrgLED.Text = "Enable"
        Me.cbPostOrgLED.UseVisualStyleBackColor = True
        '
        'rangePostOrgLED
        '
        Me.rangePostOrgLED.Properties.Minimum = 0
        Me.rangePostOrgLED.Properties.Maximum = 24
        Me.rangePostOrgLED.Location = New System.Drawing.Point(15, 264)
        Me.rangePostOrgLED.Name = "rangePostOrgLED"
        Me.rangePostOrgLED.Size = New System.Drawing.Size(306, 30)
        Me.rangePostOrgLED.TabIndex = 6
        '
        'lblPostRedLED
        '
        Me.lblPostRedLED.AutoSize = False
        Me.lblPostRedLED.Location = New System.Drawing.Point(15, 312)
        Me.lblPostRedLED.Name = "lblPostRedLED"
        Me.lblPostRedLED.Size = New System.Drawing.Size(75, 17)
        Me.lblPostRedLED.Text = "Post Red"
        '
        'lblPostRedLEDMin
        '
        Me.lblPostRedLEDMin.AutoSize = False
        Me.lblPostRedLEDMin.Location = New System.Drawing.Point(100, 312)
        Me.lblPostRedLEDMin.Name = "lblPostRedLEDMin"
        Me.lblPostRedLEDMin.Size = New System.Drawing.Size(55, 17)
        Me.lblPostRedLEDMin.Text = "MIN: 0"
        '
        'lblPostRedLEDMax
        '
        Me.lblPostRedLEDMax.AutoSize = False
        Me.lblPostRedLEDMax.Location = New System.Drawing.Point(170, 312)
        Me.lblPostRedLEDMax.Name = "lblPostRedLEDMax"
        Me.lblPostRedLEDMax.Size = New System.Drawing.Size(55, 17)
        Me.lblPostRedLEDMax.Text = "MAX: 0"
        '
        'cbPostRedLED
        '
        Me.cbPostRedLED.AutoSize = True
        Me.cbPostRedLED.Location = New System.Drawing.Point(240, 310)
        Me.cbPostRedLED.Name = "cbPostRedLED"
        Me.cbPostRedLED.TabIndex = 7
        Me.cbPostRedLED.Text = "Enable"
        Me.cbPostRedLED.UseVisualStyleBackColor = True
        '
        'rangePostRedLED
        '
        Me.rangePostRedLED.Properties.Minimum = 0
        Me.rangePostRedLED.Properties.Maximum = 24
        Me.rangePostRedLED.Location = New System.Drawing.Point(15, 331)
        Me.rangePostRedLED.Name = "rangePostRedLED"
        Me.rangePostRedLED.Size = New System.Drawing.Size(306, 30)
        Me.rangePostRedLED.TabIndex = 8
        '
        'grpLEDView
        '
        Me.grpLEDView.Controls.Add(Me.LabelControl1)
        Me.grpLEDView.Controls.Add(Me.GaugeControl1)
        Me.grpLEDView.Location = New System.Drawing.Point(667, 414)
        Me.grpLEDView.Name = "grpLEDView"
        Me.grpLEDView.Size = New System.Drawing.Size(326, 255)
        Me.grpLEDView.TabIndex = 4
        Me.grpLEDView.TabStop = False
        Me.grpLEDView.Text = "LED Bar Graph Preview"
        '
        'GaugeControl1
        '
        Me.GaugeControl1.Location = New System.Drawing.Point(68, 42)
        Me.GaugeControl1.Name = "GaugeControl1"
        Me.GaugeControl1.Size = New System.Drawing.Size(190, 190)
        Me.GaugeControl1.TabIndex = 0
        Me.GaugeControl1.Gauges.Add(Me.CircularGauge1)
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(10, 20)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Text = "LabelControl1"
        Me.LabelControl1.Visible = False
        '
        'grpIntensityPicker
        '
        Me.grpIntensityPicker.Controls.Add(Me.RadioGroup2)
        Me.grpIntensityPicker.Controls.Add(Me.RadioGroup1)
        Me.grpIntensityPicker.Controls.Add(Me.lblPresets)
        Me.grpIntensityPicker.Controls.Add(Me.sliderIntensity)
        Me.grpIntensityPicker.Controls.Add(Me.sliderBlue)
        Me.grpIntensityPicker.Controls.Add(Me.sliderGreen)
        Me.grpIntensityPicker.Controls.Add(Me.sliderRed)
        Me.grpIntensityPicker.Controls.Add(Me.gaugeWhite)
        Me.grpIntensityPicker.Controls.Add(Me.gaugeBlack)
        Me.grpIntensityPicker.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.grpIntensityPicker.Location = New System.Drawing.Point(669, 5)
        Me.grpIntensityPicker.Name = "grpIntensityPicker"
        Me.grpIntensityPicker.Size = New System.Drawing.Size(326, 560)
        Me.grpIntensityPicker.TabIndex = 5
        Me.grpIntensityPicker.TabStop = False
        Me.grpIntensityPicker.Text = "Gauge Colour"
        '
        'gaugeBlack
        '
        Me.gaugeBlack.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.gaugeBlack.Location = New System.Drawing.Point(20, 20)
        Me.gaugeBlack.Name = "gaugeBlack"
        Me.gaugeBlack.Size = New System.Drawing.Size(135, 135)
        Me.gaugeBlack.TabIndex = 0
        Me.gaugeBlack.Gauges.Add(CircularGauge5)
        '
        'gaugeWhite
        '
        Me.gaugeWhite.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.gaugeWhite.Location = New System.Drawing.Point(170, 20)
        Me.gaugeWhite.Name = "gaugeWhite"
        Me.gaugeWhite.Size = New System.Drawing.Size(135, 135)
        Me.gaugeWhite.TabIndex = 1
        Me.gaugeWhite.Gauges.Add(Me.CircularGauge2)
        '
        'sliderRed
        '
        Me.sliderRed.Maximum = 255
        Me.sliderRed.Minimum = 0
        Me.sliderRed.Location = New System.Drawing.Point(33, 175)
        Me.sliderRed.Name = "sliderRed"
        Me.sliderRed.Size = New System.Drawing.Size(260, 23)
        Me.sliderRed.TabIndex = 2
        Me.sliderRed.Text = "Red: 0"
        Me.sliderRed.Value = 0
        '
        'sliderGreen
        '
        Me.sliderGreen.Maximum = 255
        Me.sliderGreen.Minimum = 0
        Me.sliderGreen.Location = New System.Drawing.Point(33, 207)
        Me.sliderGreen.Name = "sliderGreen"
        Me.sliderGreen.Size = New System.Drawing.Size(260, 23)
        Me.sliderGreen.TabIndex = 3
        Me.sliderGreen.Text = "Green: 0"
        Me.sliderGreen.Value = 0
        '
        'sliderBlue
        '
        Me.sliderBlue.Maximum = 255
        Me.sliderBlue.Minimum = 0
        Me.sliderBlue.Location = New System.Drawing.Point(33, 239)
        Me.sliderBlue.Name = "sliderBlue"
        Me.sliderBlue.Size = New System.Drawing.Size(260, 23)
        Me.sliderBlue.TabIndex = 4
        Me.sliderBlue.Text = "Blue: 0"
        Me.sliderBlue.Value = 0
        '
        'sliderIntensity
        '
        Me.sliderIntensity.Maximum = 255
        Me.sliderIntensity.Minimum = 0
        Me.sliderIntensity.Location = New System.Drawing.Point(33, 271)
        Me.sliderIntensity.Name = "sliderIntensity"
        Me.sliderIntensity.Size = New System.Drawing.Size(260, 23)
        Me.sliderIntensity.TabIndex = 5
        Me.sliderIntensity.Text = "LED Display: 0"
        Me.sliderIntensity.Value = 0
        '
        'lblPresets
        '
        Me.lblPresets.Location = New System.Drawing.Point(145, 310)
        Me.lblPresets.Name = "lblPresets"
        Me.lblPresets.Text = "Presets"
        '
        'RadioGroup1
        '
        Me.RadioGroup1.Location = New System.Drawing.Point(83, 330)
        Me.RadioGroup1.Name = "RadioGroup1"
        Me.RadioGroup1.Size = New System.Drawing.Size(160, 160)
        Me.RadioGroup1.TabIndex = 6
        Me.RadioGroup1.Properties.Items.Add(New DevExpress.XtraEditors.Repository.RadioGroupItem("RED", "Red"))
        Me.RadioGroup1.Properties.Items.Add(New DevExpress.XtraEditors.Repository.RadioGroupItem("CIVICWHITE", "Civic White"))
        Me.RadioGroup1.Properties.Items.Add(New DevExpress.XtraEditors.Repository.RadioGroupItem("DODGEWHITE", "Dodge White"))
        Me.RadioGroup1.Properties.Items.Add(New DevExpress.XtraEditors.Repository.RadioGroupItem("GMTEAL", "GM Teal"))
        Me.RadioGroup1.Properties.Items.Add(New DevExpress.XtraEditors.Repository.RadioGroupItem("FORDGREEN", "Ford Green"))
        Me.RadioGroup1.Properties.Items.Add(New DevExpress.XtraEditors.Repository.RadioGroupItem("BLUE", "Blue"))
        Me.RadioGroup1.Properties.Items.Add(New DevExpress.XtraEditors.Repository.RadioGroupItem("ORANGE", "Orange"))
        '
        'RadioGroup2
        '
        Me.RadioGroup2.Location = New System.Drawing.Point(88, 500)
        Me.RadioGroup2.Name = "RadioGroup2"
        Me.RadioGroup2.Size = New System.Drawing.Size(150, 50)
        Me.RadioGroup2.TabIndex = 7
        Me.RadioGroup2.Visible = False
        '
        'tabSDGauges
        '
        Me.tabSDGauges.Controls.Add(Me.grpLiveGauges)
        Me.tabSDGauges.Location = New System.Drawing.Point(0, 21)
        Me.tabSDGauges.Name = "tabSDGauges"
        Me.tabSDGauges.Size = New System.Drawing.Size(1000, 679)
        Me.tabSDGauges.TabIndex = 2
        Me.tabSDGauges.Text = "Live Gauges"
        '
        'grpLiveGauges
        '
        Me.grpLiveGauges.Controls.Add(Me.grpFaceplateColor)
        Me.grpLiveGauges.Controls.Add(Me.gaugePressure)
        Me.grpLiveGauges.Controls.Add(Me.gaugeAFR)
        Me.grpLiveGauges.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpLiveGauges.Location = New System.Drawing.Point(0, 0)
        Me.grpLiveGauges.Name = "grpLiveGauges"
        Me.grpLiveGauges.Size = New System.Drawing.Size(1000, 679)
        Me.grpLiveGauges.TabIndex = 0
        Me.grpLiveGauges.TabStop = False
        '
        'gaugeAFR
        '
        Me.gaugeAFR.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.gaugeAFR.Location = New System.Drawing.Point(20, 10)
        Me.gaugeAFR.Name = "gaugeAFR"
        Me.gaugeAFR.Size = New System.Drawing.Size(360, 360)
        Me.gaugeAFR.TabIndex = 0
        Me.gaugeAFR.Gauges.Add(Me.CircularGauge3)
        '
        'gaugePressure
        '
        Me.gaugePressure.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.gaugePressure.Location = New System.Drawing.Point(620, 10)
        Me.gaugePressure.Name = "gaugePressure"
        Me.gaugePressure.Size = New System.Drawing.Size(360, 360)
        Me.gaugePressure.TabIndex = 1
        Me.gaugePressure.Gauges.Add(Me.CircularGauge4)
        '
        'grpFaceplateColor
        '
        Me.grpFaceplateColor.Controls.Add(Me.radioFaceplateColor)
        Me.grpFaceplateColor.Location = New System.Drawing.Point(400, 20)
        Me.grpFaceplateColor.Name = "grpFaceplateColor"
        Me.grpFaceplateColor.Size = New System.Drawing.Size(200, 339)
        Me.grpFaceplateColor.TabIndex = 2
        Me.grpFaceplateColor.TabStop = False
        Me.grpFaceplateColor.Text = "Faceplate Colour"
        '
        'radioFaceplateColor
        '
        Me.radioFaceplateColor.Location = New System.Drawing.Point(50, 30)
        Me.radioFaceplateColor.Name = "radioFaceplateColor"
        Me.radioFaceplateColor.Size = New System.Drawing.Size(100, 50)
        Me.radioFaceplateColor.TabIndex = 0
        Me.radioFaceplateColor.Properties.Items.Add(New DevExpress.XtraEditors.Repository.RadioGroupItem("WHITE", "White"))
        Me.radioFaceplateColor.Properties.Items.Add(New DevExpress.XtraEditors.Repository.RadioGroupItem("BLACK", "Black"))
        '
        'CircularGauge1
        '
        Me.CircularGauge1.BackgroundLayers.AddRange(New DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleBackgroundLayerComponent() {Me.ArcScaleBackgroundLayerComponent11})
        Me.CircularGauge1.Name = "CircularGauge1"
        Me.CircularGauge1.Scales.AddRange(New DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleComponent() {Me.ArcScaleComponent9})
        '
        'ArcScaleBackgroundLayerComponent11
        '
        Me.ArcScaleBackgroundLayerComponent11.ArcScale = Me.ArcScaleComponent9
        Me.ArcScaleBackgroundLayerComponent11.Name = "bg11"
        '
        'ArcScaleComponent9
        '
        Me.ArcScaleComponent9.EndAngle = 45.0!
        Me.ArcScaleComponent9.MaxValue = 25.0!
        Me.ArcScaleComponent9.MinValue = 0.0!
        Me.ArcScaleComponent9.Name = "scaleLEDBar"
        Me.ArcScaleComponent9.Ranges.AddRange(New DevExpress.XtraGauges.Core.Model.IRange() {Me.arcScaleRangePreRed, Me.arcScaleRangePreOrg, Me.arcScaleRangeGrn, Me.arcScaleRangePostOrg, Me.arcScaleRangePostRed})
        Me.ArcScaleComponent9.StartAngle = -225.0!
        Me.ArcScaleComponent9.Value = 0.0!
        '
        'arcScaleRangePreRed
        '
        Me.arcScaleRangePreRed.AppearanceRange.ContentBrush = New DevExpress.XtraGauges.Core.Drawing.SolidBrushObject(System.Drawing.Color.Transparent)
        Me.arcScaleRangePreRed.EndValue = 0.0!
        Me.arcScaleRangePreRed.Name = "1"
        Me.arcScaleRangePreRed.StartValue = 0.0!
        '
        'arcScaleRangePreOrg
        '
        Me.arcScaleRangePreOrg.AppearanceRange.ContentBrush = New DevExpress.XtraGauges.Core.Drawing.SolidBrushObject(System.Drawing.Color.Transparent)
        Me.arcScaleRangePreOrg.EndValue = 0.0!
        Me.arcScaleRangePreOrg.Name = "2"
        Me.arcScaleRangePreOrg.StartValue = 0.0!
        '
        'arcScaleRangeGrn
        '
        Me.arcScaleRangeGrn.AppearanceRange.ContentBrush = New DevExpress.XtraGauges.Core.Drawing.SolidBrushObject(System.Drawing.Color.Transparent)
        Me.arcScaleRangeGrn.EndValue = 0.0!
        Me.arcScaleRangeGrn.Name = "3"
        Me.arcScaleRangeGrn.StartValue = 0.0!
        '
        'arcScaleRangePostOrg
        '
        Me.arcScaleRangePostOrg.AppearanceRange.ContentBrush = New DevExpress.XtraGauges.Core.Drawing.SolidBrushObject(System.Drawing.Color.Transparent)
        Me.arcScaleRangePostOrg.EndValue = 0.0!
        Me.arcScaleRangePostOrg.Name = "4"
        Me.arcScaleRangePostOrg.StartValue = 0.0!
        '
        'arcScaleRangePostRed
        '
        Me.arcScaleRangePostRed.AppearanceRange.ContentBrush = New DevExpress.XtraGauges.Core.Drawing.SolidBrushObject(System.Drawing.Color.Transparent)
        Me.arcScaleRangePostRed.EndValue = 0.0!
        Me.arcScaleRangePostRed.Name = "5"
        Me.arcScaleRangePostRed.StartValue = 0.0!
        '
        'CircularGauge5
        '
        CircularGauge5.BackgroundLayers.AddRange(New DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleBackgroundLayerComponent() {Me.ArcScaleBackgroundLayerComponent1, Me.ArcScaleBackgroundLayerComponent2, Me.ArcScaleBackgroundLayerComponent9, Me.ArcScaleBackgroundLayerComponent10})
        CircularGauge5.Name = "CircularGauge5"
        CircularGauge5.Needles.AddRange(New DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleNeedleComponent() {Me.ArcScaleNeedleComponent1})
        CircularGauge5.RangeBars.AddRange(New DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleRangeBarComponent() {Me.ArcScaleRangeBarComponent1})
        CircularGauge5.Scales.AddRange(New DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleComponent() {Me.ArcScaleComponent1, Me.ArcScaleComponent2, Me.ArcScaleComponent6})
        '
        'ArcScaleBackgroundLayerComponent1
        '
        Me.ArcScaleBackgroundLayerComponent1.ArcScale = Me.ArcScaleComponent1
        Me.ArcScaleBackgroundLayerComponent1.Name = "bg1"
        '
        'ArcScaleBackgroundLayerComponent2
        '
        Me.ArcScaleBackgroundLayerComponent2.ArcScale = Me.ArcScaleComponent1
        Me.ArcScaleBackgroundLayerComponent2.Name = "bg2"
        '
        'ArcScaleBackgroundLayerComponent9
        '
        Me.ArcScaleBackgroundLayerComponent9.ArcScale = Me.ArcScaleComponent1
        Me.ArcScaleBackgroundLayerComponent9.Name = "bg9"
        '
        'ArcScaleBackgroundLayerComponent10
        '
        Me.ArcScaleBackgroundLayerComponent10.ArcScale = Me.ArcScaleComponent1
        Me.ArcScaleBackgroundLayerComponent10.Name = "bg10"
        '
        'ArcScaleNeedleComponent1
        '
        Me.ArcScaleNeedleComponent1.ArcScale = Me.ArcScaleComponent1
        Me.ArcScaleNeedleComponent1.Name = "needle1"
        '
        'ArcScaleRangeBarComponent1
        '
        Me.ArcScaleRangeBarComponent1.ArcScale = Me.ArcScaleComponent6
        Me.ArcScaleRangeBarComponent1.Name = "rangeBar1"
        '
        'ArcScaleComponent1
        '
        Me.ArcScaleComponent1.EndAngle = 70.0!
        Me.ArcScaleComponent1.MaxValue = 500.0!
        Me.ArcScaleComponent1.MinValue = 0.0!
        Me.ArcScaleComponent1.Name = "scale1"
        Me.ArcScaleComponent1.StartAngle = -250.0!
        Me.ArcScaleComponent1.Value = 0.0!
        '
        'ArcScaleComponent2
        '
        Me.ArcScaleComponent2.EndAngle = 70.0!
        Me.ArcScaleComponent2.MaxValue = 500.0!
        Me.ArcScaleComponent2.MinValue = 0.0!
        Me.ArcScaleComponent2.Name = "scale2"
        Me.ArcScaleComponent2.StartAngle = -250.0!
        Me.ArcScaleComponent2.Value = 0.0!
        '
        'ArcScaleComponent6
        '
        Me.ArcScaleComponent6.EndAngle = 70.0!
        Me.ArcScaleComponent6.MaxValue = 500.0!
        Me.ArcScaleComponent6.MinValue = 0.0!
        Me.ArcScaleComponent6.Name = "scale6"
        Me.ArcScaleComponent6.StartAngle = -250.0!
        Me.ArcScaleComponent6.Value = 0.0!
        '
        'CircularGauge2
        '
        Me.CircularGauge2.BackgroundLayers.AddRange(New DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleBackgroundLayerComponent() {Me.ArcScaleBackgroundLayerComponent3, Me.ArcScaleBackgroundLayerComponent4})
        Me.CircularGauge2.Name = "CircularGauge2"
        Me.CircularGauge2.Needles.AddRange(New DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleNeedleComponent() {Me.ArcScaleNeedleComponent2})
        Me.CircularGauge2.Scales.AddRange(New DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleComponent() {Me.ArcScaleComponent3, Me.ArcScaleComponent4})
        '
        'ArcScaleBackgroundLayerComponent3
        '
        Me.ArcScaleBackgroundLayerComponent3.ArcScale = Me.ArcScaleComponent3
        Me.ArcScaleBackgroundLayerComponent3.Name = "bg3"
        '
        'ArcScaleBackgroundLayerComponent4
        '
        Me.ArcScaleBackgroundLayerComponent4.ArcScale = Me.ArcScaleComponent3
        Me.ArcScaleBackgroundLayerComponent4.Name = "bg4"
        '
        'ArcScaleNeedleComponent2
        '
        Me.ArcScaleNeedleComponent2.ArcScale = Me.ArcScaleComponent3
        Me.ArcScaleNeedleComponent2.Name = "needle2"
        '
        'ArcScaleComponent3
        '
        Me.ArcScaleComponent3.EndAngle = 70.0!
        Me.ArcScaleComponent3.MaxValue = 500.0!
        Me.ArcScaleComponent3.MinValue = 0.0!
        Me.ArcScaleComponent3.Name = "scale3"
        Me.ArcScaleComponent3.StartAngle = -250.0!
        Me.ArcScaleComponent3.Value = 0.0!
        '
        'ArcScaleComponent4
        '
        Me.ArcScaleComponent4.EndAngle = 70.0!
        Me.ArcScaleComponent4.MaxValue = 500.0!
        Me.ArcScaleComponent4.MinValue = 0.0!
        Me.ArcScaleComponent4.Name = "scale4"
        Me.ArcScaleComponent4.StartAngle = -250.0!
        Me.ArcScaleComponent4.Value = 0.0!
        '
        'CircularGauge3
        '
        Me.CircularGauge3.BackgroundLayers.AddRange(New DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleBackgroundLayerComponent() {Me.ArcScaleBackgroundLayerComponent5, Me.ArcScaleBackgroundLayerComponent6})
        Me.CircularGauge3.Name = "CircularGauge3"
        Me.CircularGauge3.Needles.AddRange(New DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleNeedleComponent() {Me.ArcScaleNeedleComponent3})
        Me.CircularGauge3.Scales.AddRange(New DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleComponent() {Me.ArcScaleComponent5})
        '
        'ArcScaleBackgroundLayerComponent5
        '
        Me.ArcScaleBackgroundLayerComponent5.ArcScale = Me.ArcScaleComponent5
        Me.ArcScaleBackgroundLayerComponent5.Name = "bg5"
        '
        'ArcScaleBackgroundLayerComponent6
        '
        Me.ArcScaleBackgroundLayerComponent6.ArcScale = Me.ArcScaleComponent5
        Me.ArcScaleBackgroundLayerComponent6.Name = "bg6"
        '
        'ArcScaleNeedleComponent3
        '
        Me.ArcScaleNeedleComponent3.ArcScale = Me.ArcScaleComponent5
        Me.ArcScaleNeedleComponent3.Name = "needle3"
        '
        'ArcScaleComponent5
        '
        Me.ArcScaleComponent5.EndAngle = 70.0!
        Me.ArcScaleComponent5.MaxValue = 100.0!
        Me.ArcScaleComponent5.MinValue = 0.0!
        Me.ArcScaleComponent5.Name = "scale5"
        Me.ArcScaleComponent5.StartAngle = -250.0!
        Me.ArcScaleComponent5.Value = 0.0!
        '
        'CircularGauge4
        '
        Me.CircularGauge4.BackgroundLayers.AddRange(New DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleBackgroundLayerComponent() {Me.ArcScaleBackgroundLayerComponent7, Me.ArcScaleBackgroundLayerComponent8})
        Me.CircularGauge4.Name = "CircularGauge4"
        Me.CircularGauge4.Needles.AddRange(New DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleNeedleComponent() {Me.ArcScaleNeedleComponent4})
        Me.CircularGauge4.Scales.AddRange(New DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleComponent() {Me.ArcScaleComponent7, Me.ArcScaleComponent8})
        '
        'ArcScaleBackgroundLayerComponent7
        '
        Me.ArcScaleBackgroundLayerComponent7.ArcScale = Me.ArcScaleComponent7
        Me.ArcScaleBackgroundLayerComponent7.Name = "bg7"
        '
        'ArcScaleBackgroundLayerComponent8
        '
        Me.ArcScaleBackgroundLayerComponent8.ArcScale = Me.ArcScaleComponent7
        Me.ArcScaleBackgroundLayerComponent8.Name = "bg8"
        '
        'ArcScaleNeedleComponent4
        '
        Me.ArcScaleNeedleComponent4.ArcScale = Me.ArcScaleComponent7
        Me.ArcScaleNeedleComponent4.Name = "needle4"
        '
        'ArcScaleComponent7
        '
        Me.ArcScaleComponent7.EndAngle = 70.0!
        Me.ArcScaleComponent7.MaxValue = 500.0!
        Me.ArcScaleComponent7.MinValue = 0.0!
        Me.ArcScaleComponent7.Name = "scale7"
        Me.ArcScaleComponent7.StartAngle = -250.0!
        Me.ArcScaleComponent7.Value = 0.0!
        '
        'ArcScaleComponent8
        '
        Me.ArcScaleComponent8.EndAngle = 70.0!
        Me.ArcScaleComponent8.MaxValue = 500.0!
        Me.ArcScaleComponent8.MinValue = 0.0!
        Me.ArcScaleComponent8.Name = "scale8"
        Me.ArcScaleComponent8.StartAngle = -250.0!
        Me.ArcScaleComponent8.Value = 0.0!
        '
        'TCAFRPoints
        '
        Me.TCAFRPoints.Color = System.Drawing.Color.DodgerBlue
        Me.TCAFRPoints.Pointer.HorizSize = 2
        Me.TCAFRPoints.Pointer.Style = Steema.TeeChart.Styles.PointerStyles.Circle
        Me.TCAFRPoints.Pointer.VertSize = 2
        Me.TCAFRPoints.Title = "AFR vs Pressure"
        '
        'TCUpperLimitLine
        '
        Me.TCUpperLimitLine.Color = System.Drawing.Color.Red
        Me.TCUpperLimitLine.Pointer.HorizSize = 4
        Me.TCUpperLimitLine.Pointer.Style = Steema.TeeChart.Styles.PointerStyles.Rectangle
        Me.TCUpperLimitLine.Pointer.VertSize = 4
        Me.TCUpperLimitLine.Title = "Upper Limit"
        '
        'TCLowerLimitLine
        '
        Me.TCLowerLimitLine.Color = System.Drawing.Color.Orange
        Me.TCLowerLimitLine.Pointer.HorizSize = 4
        Me.TCLowerLimitLine.Pointer.Style = Steema.TeeChart.Styles.PointerStyles.Rectangle
        Me.TCLowerLimitLine.Pointer.VertSize = 4
        Me.TCLowerLimitLine.Title = "Lower Limit"
        '
        'TCCurveFit
        '
        Me.TCCurveFit.Color = System.Drawing.Color.LimeGreen
        Me.TCCurveFit.Title = "Curve Fit"
        Me.TCCurveFit.Visible = False
        '
        'TCCursor
        '
        Me.TCCursor.Color = System.Drawing.Color.White
        Me.TCCursor.Pointer.HorizSize = 8
        Me.TCCursor.Pointer.Style = Steema.TeeChart.Styles.PointerStyles.DiagCross
        Me.TCCursor.Pointer.VertSize = 8
        Me.TCCursor.Title = "Cursor"
        '
        'TCDragPointUpper
        '
        Me.TCDragPointUpper.Series = Me.TCUpperLimitLine
        '
        'TCDragPointLower
        '
        Me.TCDragPointLower.Series = Me.TCLowerLimitLine
        '
        'TCNPUpper
        '
        Me.TCNPUpper.Active = False
        Me.TCNPUpper.Series = Me.TCUpperLimitLine
        '
        'TCNPLower
        '
        Me.TCNPLower.Active = False
        Me.TCNPLower.Series = Me.TCLowerLimitLine
        '
        'TCMarkTips
        '
        Me.TCMarkTips.Series = Me.TCAFRPoints
        '
        'TCAnnotation
        '
        '
        'TChart1
        '
        Me.TChart1.Axes.Bottom.Increment = 4.0R
        Me.TChart1.Axes.Bottom.Maximum = 32.0R
        Me.TChart1.Axes.Bottom.Minimum = -8.0R
        Me.TChart1.Axes.Bottom.Title.Caption = "Pressure (InHg + PSIg)"
        Me.TChart1.Axes.Left.Increment = 1.0R
        Me.TChart1.Axes.Left.Maximum = 18.5R
        Me.TChart1.Axes.Left.Minimum = 8.0R
        Me.TChart1.Axes.Left.Title.Caption = "Air to Fuel Ratio"
        Me.TChart1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TChart1.Header.Text = ""
        Me.TChart1.Legend.Visible = False
        Me.TChart1.Location = New System.Drawing.Point(0, 0)
        Me.TChart1.Name = "TChart1"
        Me.TChart1.Series.Add(Me.TCAFRPoints)
        Me.TChart1.Series.Add(Me.TCUpperLimitLine)
        Me.TChart1.Series.Add(Me.TCLowerLimitLine)
        Me.TChart1.Series.Add(Me.TCCurveFit)
        Me.TChart1.Series.Add(Me.TCCursor)
        Me.TChart1.Size = New System.Drawing.Size(825, 429)
        Me.TChart1.TabIndex = 3
        Me.TChart1.Tools.Add(Me.TCDragPointUpper)
        Me.TChart1.Tools.Add(Me.TCDragPointLower)
        Me.TChart1.Tools.Add(Me.TCNPUpper)
        Me.TChart1.Tools.Add(Me.TCNPLower)
        Me.TChart1.Tools.Add(Me.TCMarkTips)
        Me.TChart1.Tools.Add(Me.TCAnnotation)
        '
        'tabColor
        '
        Me.tabColor.Location = New System.Drawing.Point(4, 22)
        Me.tabColor.Name = "tabColor"
        Me.tabColor.Padding = New System.Windows.Forms.Padding(3)
        Me.tabColor.Size = New System.Drawing.Size(192, 74)
        Me.tabColor.TabIndex = 0
        Me.tabColor.Text = "Color"
        Me.tabColor.UseVisualStyleBackColor = True
        '
        'tabSD
        '
        Me.tabSD.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabSD.Location = New System.Drawing.Point(0, 0)
        Me.tabSD.Name = "tabSD"
        Me.tabSD.Size = New System.Drawing.Size(1000, 700)
        Me.tabSD.TabIndex = 0
        Me.tabSD.TabPages.Add(Me.tabSDConfiguration)
        Me.tabSD.TabPages.Add(Me.tabSDColorPicker)
        Me.tabSD.TabPages.Add(Me.tabSDGauges)
        Me.grpPressScale.BringToFront()
        Me.grpAFRScale.BringToFront()
        '
        'UCWidebandEthanolBoost
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.tabSD)
        Me.Name = "UCWidebandEthanolBoost"
        Me.Size = New System.Drawing.Size(1000, 700)
        CType(Me.nudGuardTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudAlarmResetTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.TableLayoutPanel4.PerformLayout()
        Me.tableAlarm.ResumeLayout(False)
        Me.grpConfig.ResumeLayout(False)
        Me.grpDevice.ResumeLayout(False)
        Me.grpDevice.PerformLayout()
        Me.grpGraph.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.grpPressScale.ResumeLayout(False)
        Me.grpAFRScale.ResumeLayout(False)
        Me.grpRPM.ResumeLayout(False)
        Me.grpRPM.PerformLayout()
        Me.grpAlarmStatus.ResumeLayout(False)
        Me.grpAlarmStatus.PerformLayout()
        Me.tabSDConfiguration.ResumeLayout(False)
        Me.grpDisplayOption.ResumeLayout(False)
        Me.grpDisplayOption.PerformLayout()
        Me.grpAlarmFlash.ResumeLayout(False)
        Me.grpAlarmFlash.PerformLayout()
        Me.grpDimmer.ResumeLayout(False)
        Me.grpLEDColor.ResumeLayout(False)
        Me.grpLEDColor.PerformLayout()
        Me.grpLEDView.ResumeLayout(False)
        Me.grpLEDView.PerformLayout()
        Me.grpIntensityPicker.ResumeLayout(False)
        Me.grpIntensityPicker.PerformLayout()
        Me.grpGaugeConfig.ResumeLayout(False)
        Me.tabSDColorPicker.ResumeLayout(False)
        Me.grpFaceplateColor.ResumeLayout(False)
        Me.grpLiveGauges.ResumeLayout(False)
        Me.tabSDGauges.ResumeLayout(False)
        Me.tabSD.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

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

End Class
