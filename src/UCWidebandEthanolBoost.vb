Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports GALRILOR.Emerald.InternalCommsProtocol
Imports GALRILOR.Emerald.Parameters
Imports System.Timers
Imports System.Threading

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class UCWidebandEthanolBoost
    Inherits System.Windows.Forms.UserControl
    Implements IUCDevice

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblPostRedLEDMax As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblPostOrgLEDMax As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblGrnLEDMax As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblPreOrgLEDMax As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblPostRedLEDMin As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblGrnLEDMin As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblPostOrgLEDMin As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblPreOrgLEDMin As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblPreRedLEDMax As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblPreRedLEDMin As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblChartCount As System.Windows.Forms.Label
    Friend WithEvents lblFuelTemp As System.Windows.Forms.Label
    Friend WithEvents radioSplit As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents lblSplit As DevExpress.XtraEditors.LabelControl
    Friend WithEvents linklblFuelTemp As System.Windows.Forms.LinkLabel

    'instantiate the DLL function
    Private Declare Function HideCaret Lib "user32" (ByVal hwnd As Integer) As Integer

#Region "Local Variables"

    '************************************** ToolTips ********************************************
    ' Adding standard programmer tooptip for Limit Value adjustments

    Private m_strDragPointText As String
    Private m_PointIndex As Integer
    ''' <summary>
    ''' The dragged point's X and Y are held as Single, matching the precision of the other chart
    ''' limit values in this class.
    ''' </summary>
    Private m_DragPointXValue As Single
    Private m_DragPointYValue As Single

    ' Initial location of mouse when you click on the plot tip
    ' Used to calculate the distance you have moved when you drop
    Private m_eInitialDragLocation As MouseEventArgs

    ' Bar graph LED type selector
    ' *******************************************************************************

    ' LED Bar Graph
    ' *******************************************************************************

    ' TEE Chart Variables
    ' *******************************************************************************
    ' adjustment applied to the limit calculations for the AFR ranges

    ' In a Change Everything Event, ignore drag actions in the tChart

    ' System Color Variables
    ' *******************************************************************************
    ' Used for vista coloring, none needed for this unit

    ' Progress Bar Dialog
    ' *******************************************************************************

    ' LED Bar Graph
    ' *******************************************************************************
    ' This is a handle to the arrays used to hold the offset at which the LED's come on.

#End Region

#Region "Constants"
    ' values are EFI_units per TriLambda bit value which is in PSI units (combined with MoCon)
    ' *******************************************************************************
    Private Const m_TYPICALMAXDISPLAYEDPRESSURE_PSI As Integer = 30
    ''' <summary>
    ''' With the minimum below, the PSI scale spans 40 psi, from -8 to 32, taking in both vacuum and
    ''' boost.
    ''' </summary>
    Private Const m_MAXDISPLAYEDPRESSURE_PSI As Integer = 32
    Private Const m_MINDISPLAYEDPRESSURE_PSI As Integer = -8

    ' values are EFI_units per TriLambda bit value which is in Bar units (combined with MoCon)
    ' *******************************************************************************
    Private Const m_TYPICALMAXDISPLAYEDPRESSURE_BAR As Integer = 3
    Private Const m_MAXDISPLAYEDPRESSURE_BAR As Single = 2.4
    Private Const m_MINDISPLAYEDPRESSURE_BAR As Single = -0.6

    ' values are EFI_units per TriLambda bit value which is in inHg units (combined with MoCon)
    ' *******************************************************************************
    Private Const m_TYPICALMAXDISPLAYEDPRESSURE_VAC As Integer = 0
    ''' <summary>
    ''' With a maximum of 0 and a minimum of -30, this inHg scale covers vacuum only and shows no
    ''' boost.
    ''' </summary>
    Private Const m_MAXDISPLAYEDPRESSURE_VACInHg As Integer = 0
    Private Const m_MINDISPLAYEDPRESSURE_VACInHg As Integer = -30

    ' values are EFI_units per TriLambda bit value which is in millibar units (combined with MoCon)
    ' *******************************************************************************
    Private Const m_MAXDISPLAYEDPRESSURE_VACBar As Integer = 0
    ''' <summary>
    ''' Like the inHg scale, the bar vacuum scale ends at 0, so it runs only from -1 to 0.
    ''' </summary>
    Private Const m_MINDISPLAYEDPRESSURE_VACBar As Integer = -1


    ' values are EFI_units per TriLambda bit value which is in Lambda or AFR units
    ' *******************************************************************************
    Private Const m_TYPICALMAXDISPLAYEDAFR As Single = 18.5
    ''' <summary>
    ''' Equal to the typical AFR maximum, so the AFR scale has no headroom above its typical top.
    ''' The PSI scale does, with 30 typical against 32 maximum.
    ''' </summary>
    Private Const m_MAXDISPLAYEDAFR As Single = 18.5
    Private Const m_MINDISPLAYEDAFR As Single = 8

    ''' <summary>
    ''' 18.5 / 14.7 ≈ 1.2585. This one is Single while the two limits below are Double, so
    ''' expressions mixing them widen to Double and the Single value will not be exactly 1.2585.
    ''' </summary>
    Private Const m_TYPICALMAXDISPLAYEDLAMBDA As Single = 1.2585      '18.5 AFR for gasoline converted to Lambda
    Private Const m_MAXDISPLAYEDLAMBDA As Double = 1.2925
    ''' <summary>
    ''' 8 / 14.7 ≈ 0.544217, so this lambda floor is the same point as m_MINDISPLAYEDAFR of 8 at the
    ''' gasoline stoichiometric ratio of 14.7.
    ''' </summary>
    Private Const m_MINDISPLAYEDLAMBDA As Double = 0.544217

    Private Const m_MAXCHARTPOINTS As Integer = 5000

#End Region

#Region "Global Variables"

    ' Define the current connection state of the device and service
    ' For comms to be enabled both must be true
    ' *******************************************************************************

    ' Define the data initialization state of the device and service
    ' ******************************************************************************

    ' Maintain the previous connection state
    ' ******************************************************************************
#End Region


#Region "Constants"
    ' define the maximum click distance for the drag points
    Private Const m_MAXCLICKDISTANCE As Integer = 250
    Private Const m_MAXPAGECOUNT As Integer = 15104

#End Region

#Region "Global Variables"

    ' Pressure and AFR Display Modes

#End Region

#Region "Class Data"


    ''' <summary>
    ''' Typed Byte, so it can only hold values from 0 to 255.
    ''' </summary>
    Private m_barGraphChanged As Byte

#End Region

    ' LED Bar Graph color variables
    ' *******************************************************************************
    ' Set ONLY here in Chart Updates
    ' Used in LiveDisplay for construction of the BarGraph Display
    ''' <summary>
    ''' These five ranges stay Nothing until they are created. Each pairs by name with a range track
    ''' bar, and all but the green one also pair with a check box.
    ''' </summary>
    Private arcScaleRangePreRed As DevExpress.XtraGauges.Core.Model.ArcScaleRange
    Private arcScaleRangePreOrg As DevExpress.XtraGauges.Core.Model.ArcScaleRange
    Private arcScaleRangeGrn As DevExpress.XtraGauges.Core.Model.ArcScaleRange
    Private arcScaleRangePostOrg As DevExpress.XtraGauges.Core.Model.ArcScaleRange
    Private arcScaleRangePostRed As DevExpress.XtraGauges.Core.Model.ArcScaleRange

End Class
