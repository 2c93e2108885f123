Imports System.Drawing

''' <summary>
''' The named ink colours that mark scene status, names and warnings.
''' </summary>
Public Module cColours
    ''' <summary>
    ''' ReadOnly fixes each ink when the module is first used, so callers can't reassign it; Color
    ''' is a structure, so each reader gets its own copy.
    ''' </summary>
    Public ReadOnly BlackInk As Color = Color.Black
    ''' <summary>
    ''' FromArgb with three values gives a fully opaque colour, alpha 255.
    ''' </summary>
    Public ReadOnly BlueInk As Color = Color.FromArgb(0, 0, 192)
    Public ReadOnly BrownInk As Color = Color.FromArgb(128, 64, 0)
    Public ReadOnly DarkGreenInk As Color = Color.FromArgb(0, 128, 0)
    Public ReadOnly DarkRedInk As Color = Color.FromArgb(160, 0, 0)
    Public ReadOnly DarkYellowInk As Color = Color.FromArgb(176, 144, 0)
    Public ReadOnly GreenInk As Color = Color.FromArgb(0, 176, 0)
    ''' <summary>
    ''' Gray and Red come from the framework's named colours rather than FromArgb values.
    ''' </summary>
    Public ReadOnly GreyInk As Color = Color.Gray
    Public ReadOnly LightBlueInk As Color = Color.FromArgb(64, 128, 255)
    Public ReadOnly OrangeInk As Color = Color.FromArgb(224, 112, 0)
    Public ReadOnly PinkInk As Color = Color.FromArgb(224, 64, 160)
    Public ReadOnly PurpleInk As Color = Color.FromArgb(128, 0, 160)
    Public ReadOnly RedInk As Color = Color.Red
    Public ReadOnly YellowInk As Color = Color.FromArgb(240, 200, 0)
End Module
