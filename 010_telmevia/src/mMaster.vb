' Holds program-wide shared state: horizontal and vertical monitor DPI factors, a close flag and a
' fixed palette of bluish metal grays.
Imports System.Drawing

Public Module mMaster

    Public monitordpixfactor As Single
    Public monitordpiyfactor As Single

    Public Structure METALCOLORS
        ''' <summary>
        ''' A Visual Basic Structure must declare at least one instance member, so this field lets
        ''' the shared colors compile.
        ''' </summary>
        Private unused As Integer
        ''' <summary>
        ''' Each shade keeps the same tint (green is red plus 4, blue is red plus 15), e.g. 92, 96,
        ''' 107.
        ''' </summary>
        Public Shared DIMMETAL As Color = Color.FromArgb(92, 96, 107)
        Public Shared METAL As Color = Color.FromArgb(115, 119, 130)
        Public Shared DARKMETAL As Color = Color.FromArgb(156, 160, 171)
        Public Shared SILVERMETAL As Color = Color.FromArgb(179, 183, 194)
        Public Shared LIGHTMETAL As Color = Color.FromArgb(198, 202, 213)
    End Structure

    Public mastercloseflag As Boolean = False


End Module
