Imports System.Drawing.Drawing2D

''' <summary>
''' State shared by the forms: the main window and the banner's icon, gradient and font.
''' </summary>
Module modShared

    ''' <summary>
    ''' Set by Main. frmAddEdit registers hotkeys on its handle and adds to its list.
    ''' </summary>
    Friend mainForm As frmMain
    Friend appIcon As Icon
    Friend blend As ColorBlend
    Friend linearGradient As LinearGradientBrush
    Friend bannerFont As Font

    ''' <summary>
    ''' Set by frmRegister when registration succeeds, read by frmReminder.
    ''' </summary>
    Friend what As Boolean

End Module
