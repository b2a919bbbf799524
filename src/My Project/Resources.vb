Namespace My.Resources

    ''' <summary>
    ''' The page's images, embedded from the Resources folder. The artwork is not part of this
    ''' project, so each one is a blank placeholder.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        ''' <summary>
        ''' These initializers run together the first time the module is used, so all fourteen
        ''' bitmaps load from the assembly on first access to any one of them.
        ''' </summary>
        Friend ReadOnly Property OLED2 As Bitmap = Image("OLED2")
        Friend ReadOnly Property OLED2Split As Bitmap = Image("OLED2Split")
        Friend ReadOnly Property _0_1000_H2O_Flow_Black_Face_ As Bitmap = Image("_0_1000_H2O_Flow_Black_Face_")
        Friend ReadOnly Property _0_1000_H2O_Flow_White_Face_ As Bitmap = Image("_0_1000_H2O_Flow_White_Face_")
        Friend ReadOnly Property _0_100_INJ__Black_Faceplate As Bitmap = Image("_0_100_INJ__Black_Faceplate")
        Friend ReadOnly Property _0_100_INJ__White_Faceplate As Bitmap = Image("_0_100_INJ__White_Faceplate")
        Friend ReadOnly Property _0_500_H2O_Flow_Black_Face As Bitmap = Image("_0_500_H2O_Flow_Black_Face")
        Friend ReadOnly Property _0_500_H2O_Flow_White_Face As Bitmap = Image("_0_500_H2O_Flow_White_Face")
        Friend ReadOnly Property gauge_bar As Bitmap = Image("gauge_bar")
        Friend ReadOnly Property gauge_display As Bitmap = Image("gauge_display")
        Friend ReadOnly Property led_circle_green_svg_hi As Bitmap = Image("led_circle_green_svg_hi")
        Friend ReadOnly Property led_circle_grey_svg As Bitmap = Image("led_circle_grey_svg")
        Friend ReadOnly Property led_circle_red_svg_hi As Bitmap = Image("led_circle_red_svg_hi")
        Friend ReadOnly Property led_circle_yellow_svg_hi As Bitmap = Image("led_circle_yellow_svg_hi")

        ''' <summary>
        ''' For example, "OLED2" reads the embedded resource
        ''' "ConfigurationTool.Resources.OLED2.png". If the name is not embedded, the stream is
        ''' Nothing, the Bitmap constructor throws, and the failure surfaces on the module's first
        ''' use.
        ''' </summary>
        Private Function Image(ByVal Name As String) As Bitmap
            Return New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("ConfigurationTool.Resources." & Name & ".png"))
        End Function

    End Module

End Namespace
