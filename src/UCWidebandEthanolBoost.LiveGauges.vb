' Sets up and refreshes the DevExpress circular gauges on this control. PiSetupGauges places the
' gauges relative to grpGaugeConfig, chooses faceplate bitmaps from MaxPressure and the saved
' FacePlateColor setting, and gives each scale its shaders, needle shape, sweep angles and
' maximum. PiUpdateGauges then copies the latest periodic readings from m_WidebandEthanolBoost
' onto the pressure and AFR scales. The update only writes values, so the faces, ranges and angles
' it shows are whatever setup left in place.
Imports GALRILOR.USB.Wideband
Partial Public Class UCWidebandEthanolBoost
    Inherits System.Windows.Forms.UserControl

#Region " Class Member Declarations "

#End Region

#Region " Class Interfaces "

#End Region

#Region " Class Implementations "

#End Region

#Region " Class Overrides "

#End Region

#Region " Windows Control / Component Generated Code "

    ''' <summary>
    ''' Face images are matched only for 500 and 1000. Any other nonzero value, such as 750, still
    ''' becomes MaxValue on scales 1, 3 and 7 but leaves each gauge's previous image in place. Zero
    ''' leaves those MaxValue settings unchanged.
    ''' </summary>
    Private Sub PiSetupGauges(Optional ByVal MaxPressure As Integer = 500)

        gaugeBlack.Top = grpGaugeConfig.Top + 10
        gaugeBlack.Left = grpGaugeConfig.Left + 20

        If MaxPressure = 500 Then
            gaugeBlack.BackgroundImage = My.Resources._0_500_H2O_Flow_Black_Face
        ElseIf MaxPressure = 1000 Then
            gaugeBlack.BackgroundImage = My.Resources._0_1000_H2O_Flow_Black_Face_
        End If

        gaugeBlack.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        gaugeBlack.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        ArcScaleComponent1.Shader = New DevExpress.XtraGauges.Core.Drawing.OpacityShader("Opacity[0]")
        ArcScaleComponent2.Shader = New DevExpress.XtraGauges.Core.Drawing.OpacityShader("Opacity[0]")
        ArcScaleBackgroundLayerComponent1.Shader = New DevExpress.XtraGauges.Core.Drawing.OpacityShader("Opacity[0]")
        ArcScaleBackgroundLayerComponent2.Shader = New DevExpress.XtraGauges.Core.Drawing.OpacityShader("Opacity[0]")
        ArcScaleNeedleComponent1.ShapeType = CType(5, DevExpress.XtraGauges.Core.Model.NeedleShapeType)
        ArcScaleNeedleComponent1.Shader = New DevExpress.XtraGauges.Core.Drawing.OpacityShader("Opacity[0]")
        ' A start angle of -250 and an end angle of 70 give a 320 degree sweep. With MaxValue 500,
        ' each unit turns the needle 0.64 degrees; with 1000, it turns 0.32 degrees.
        ArcScaleComponent1.StartAngle = -250.0!
        ArcScaleComponent1.EndAngle = 70.0!
        ' The zero guard keeps the scale's current maximum instead of setting an empty range.
        If MaxPressure <> 0 Then ArcScaleComponent1.MaxValue = MaxPressure

        ' Only Top is copied from gaugeBlack, so gaugeWhite's horizontal position is not set by
        ' this method.
        gaugeWhite.Top = gaugeBlack.Top

        If MaxPressure = 500 Then
            gaugeWhite.BackgroundImage = My.Resources._0_500_H2O_Flow_White_Face
        ElseIf MaxPressure = 1000 Then
            gaugeWhite.BackgroundImage = My.Resources._0_1000_H2O_Flow_White_Face_
        End If

        gaugeWhite.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        gaugeWhite.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        ArcScaleComponent3.Shader = New DevExpress.XtraGauges.Core.Drawing.OpacityShader("Opacity[0]")
        ArcScaleComponent4.Shader = New DevExpress.XtraGauges.Core.Drawing.OpacityShader("Opacity[0]")
        ArcScaleBackgroundLayerComponent3.Shader = New DevExpress.XtraGauges.Core.Drawing.OpacityShader("Opacity[0]")
        ArcScaleBackgroundLayerComponent4.Shader = New DevExpress.XtraGauges.Core.Drawing.OpacityShader("Opacity[0]")
        ArcScaleNeedleComponent2.ShapeType = CType(5, DevExpress.XtraGauges.Core.Model.NeedleShapeType)
        ArcScaleNeedleComponent2.Shader = New DevExpress.XtraGauges.Core.Drawing.OpacityShader("Opacity[0]")
        ArcScaleComponent3.StartAngle = -250.0!
        ArcScaleComponent3.EndAngle = 70.0!
        If MaxPressure <> 0 Then ArcScaleComponent3.MaxValue = MaxPressure
        ' Runs after both the black and the white gauge have their faces and scale ranges
        ' assigned.
        PiSetGaugeColor()


        ' Uses the same offset from grpGaugeConfig as gaugeBlack, so both gauges start at the same
        ' spot.
        gaugeAFR.Top = grpGaugeConfig.Top + 10
        gaugeAFR.Left = grpGaugeConfig.Left + 20

        ' The comparison is exact and case-sensitive. A setting other than "WHITE" or "BLACK"
        ' changes neither the image nor BackColor. BackColor is always set to the color opposite
        ' the face.
        If My.Settings.FacePlateColor = "WHITE" Then
            gaugeAFR.BackgroundImage = My.Resources._0_100_INJ__White_Faceplate
            gaugeAFR.BackColor = Color.Black
        ElseIf My.Settings.FacePlateColor = "BLACK" Then
            gaugeAFR.BackgroundImage = My.Resources._0_100_INJ__Black_Faceplate
            gaugeAFR.BackColor = Color.White
        End If

        gaugeAFR.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        gaugeAFR.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        ArcScaleComponent5.Shader = New DevExpress.XtraGauges.Core.Drawing.OpacityShader("Opacity[0]")
        ArcScaleBackgroundLayerComponent5.Shader = New DevExpress.XtraGauges.Core.Drawing.OpacityShader("Opacity[0]")
        ArcScaleBackgroundLayerComponent6.Shader = New DevExpress.XtraGauges.Core.Drawing.OpacityShader("Opacity[0]")
        ArcScaleNeedleComponent3.ShapeType = CType(5, DevExpress.XtraGauges.Core.Model.NeedleShapeType)
        ' Unlike the needles on gaugeBlack and gaugeWhite, this needle gets a red and white
        ' StyleShader rather than an opacity shader.
        ArcScaleNeedleComponent3.Shader = New DevExpress.XtraGauges.Core.Drawing.StyleShader("Colors[Style1:Red;Style2:White]")
        ArcScaleComponent5.StartAngle = -250.0!
        ArcScaleComponent5.EndAngle = 70.0!
        ' The AFR scale is always fixed at 0 to 100, whatever MaxPressure is.
        ArcScaleComponent5.MaxValue = 100

        gaugePressure.Top = gaugeAFR.Top

        ' The face depends on both MaxPressure and FacePlateColor, which gives four image and
        ' BackColor pairs. If either value is unmatched, the old face stays.
        If MaxPressure = 500 Then

            If My.Settings.FacePlateColor = "WHITE" Then
                gaugePressure.BackgroundImage = My.Resources._0_500_H2O_Flow_White_Face
                gaugePressure.BackColor = Color.Black
            ElseIf My.Settings.FacePlateColor = "BLACK" Then
                gaugePressure.BackgroundImage = My.Resources._0_500_H2O_Flow_Black_Face
                gaugePressure.BackColor = Color.White
            End If

        ElseIf MaxPressure = 1000 Then

            If My.Settings.FacePlateColor = "WHITE" Then
                gaugePressure.BackgroundImage = My.Resources._0_1000_H2O_Flow_White_Face_
                gaugePressure.BackColor = Color.Black
            ElseIf My.Settings.FacePlateColor = "BLACK" Then
                gaugePressure.BackgroundImage = My.Resources._0_1000_H2O_Flow_Black_Face_
                gaugePressure.BackColor = Color.White
            End If

        End If

        gaugePressure.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        gaugePressure.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        ArcScaleComponent7.Shader = New DevExpress.XtraGauges.Core.Drawing.OpacityShader("Opacity[0]")
        ArcScaleComponent8.Shader = New DevExpress.XtraGauges.Core.Drawing.OpacityShader("Opacity[0]")
        ArcScaleBackgroundLayerComponent7.Shader = New DevExpress.XtraGauges.Core.Drawing.OpacityShader("Opacity[0]")
        ArcScaleBackgroundLayerComponent8.Shader = New DevExpress.XtraGauges.Core.Drawing.OpacityShader("Opacity[0]")
        ArcScaleNeedleComponent4.ShapeType = CType(5, DevExpress.XtraGauges.Core.Model.NeedleShapeType)
        ArcScaleNeedleComponent4.Shader = New DevExpress.XtraGauges.Core.Drawing.StyleShader("Colors[Style1:Red;Style2:White]")
        ArcScaleComponent7.StartAngle = -250.0!
        ArcScaleComponent7.EndAngle = 70.0!
        If MaxPressure <> 0 Then ArcScaleComponent7.MaxValue = MaxPressure


    End Sub

    ''' <summary>
    ''' Uses the PSIg/inHg reading for the inHgPSIg and VACinHg modes, and the bar reading for the
    ''' Bar and VACbar modes. In any other mode the pressure needle keeps its last value. Or
    ''' evaluates both comparisons, which is harmless here because they have no side effects.
    ''' </summary>
    Private Sub PiUpdateGauges()

        If m_PressureMode = ePressureMode.inHgPSIg Or m_PressureMode = ePressureMode.VACinHg Then
            ArcScaleComponent7.Value = m_WidebandEthanolBoost.PeriodicData.Pressure_PSIg_InHg
        ElseIf m_PressureMode = ePressureMode.Bar Or m_PressureMode = ePressureMode.VACbar Then
            ArcScaleComponent7.Value = m_WidebandEthanolBoost.PeriodicData.Pressure_BAR
        End If

        ' AFR is written on every call, whatever the pressure mode. Its scale was capped at 100
        ' during setup.
        ArcScaleComponent5.Value = m_WidebandEthanolBoost.PeriodicData.AFR


    End Sub

#End Region

End Class
