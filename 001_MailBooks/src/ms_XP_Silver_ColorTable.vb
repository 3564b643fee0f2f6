''' <summary>
''' Supplies a silver-and-orange palette for Windows Forms tool strips by overriding
''' ProfessionalColorTable, whose colours ToolStripProfessionalRenderer reads when painting menus,
''' tool bars and status bars. The module only hosts the nested class, and the palette takes effect
''' only when an instance is passed to such a renderer. Each property returns a fixed Color, with no
''' state and no calls between members, so colours can be changed one at a time. Several values
''' repeat across groups so adjoining surfaces match. Any member not overridden here falls back to
''' the base table's default.
''' </summary>
Public Module ms_XP_Silver_ColorTable

  Public Class XP_Silver_ColorTable
    Inherits System.Windows.Forms.ProfessionalColorTable

    Public Overrides ReadOnly Property ButtonSelectedHighlight() As Color
      Get
        Return Drawing.Color.FromArgb(231, 232, 235)
      End Get
    End Property

    ''' <summary>
    ''' Shares 75,75,111 with ButtonPressedBorder, ButtonSelectedBorder and MenuItemBorder, so
    ''' change all four together to keep one outline colour.
    ''' </summary>
    Public Overrides ReadOnly Property ButtonSelectedHighlightBorder() As Color
      Get
        Return Drawing.Color.FromArgb(75, 75, 111)
      End Get
    End Property

    ''' <summary>
    ''' The pressed fill is a shade darker than the selected one (215,216,222 against 231,232,235).
    ''' Its border, 178,180,191, matches ButtonCheckedHighlightBorder.
    ''' </summary>
    Public Overrides ReadOnly Property ButtonPressedHighlight() As Color
      Get
        Return Drawing.Color.FromArgb(215, 216, 222)
      End Get
    End Property

    Public Overrides ReadOnly Property ButtonPressedHighlightBorder() As Color
      Get
        Return Drawing.Color.FromArgb(178, 180, 191)
      End Get
    End Property

    Public Overrides ReadOnly Property ButtonCheckedHighlight() As Color
      Get
        Return Drawing.Color.FromArgb(231, 232, 235)
      End Get
    End Property

    Public Overrides ReadOnly Property ButtonCheckedHighlightBorder() As Color
      Get
        Return Drawing.Color.FromArgb(178, 180, 191)
      End Get
    End Property

    Public Overrides ReadOnly Property ButtonPressedBorder() As Color
      Get
        Return Drawing.Color.FromArgb(75, 75, 111)
      End Get
    End Property

    Public Overrides ReadOnly Property ButtonSelectedBorder() As Color
      Get
        Return Drawing.Color.FromArgb(75, 75, 111)
      End Get
    End Property

    ''' <summary>
    ''' The checked gradient runs from light to deeper orange, 255,223,154 to 255,166,76. Its begin
    ''' colour is also ButtonPressedGradientEnd.
    ''' </summary>
    Public Overrides ReadOnly Property ButtonCheckedGradientBegin() As Color
      Get
        Return Drawing.Color.FromArgb(255, 223, 154)
      End Get
    End Property

    Public Overrides ReadOnly Property ButtonCheckedGradientMiddle() As Color
      Get
        Return Drawing.Color.FromArgb(255, 195, 116)
      End Get
    End Property

    Public Overrides ReadOnly Property ButtonCheckedGradientEnd() As Color
      Get
        Return Drawing.Color.FromArgb(255, 166, 76)
      End Get
    End Property

    ''' <summary>
    ''' The same begin and end colours appear in MenuItemSelectedGradientBegin and End, so buttons
    ''' and menu items highlight alike.
    ''' </summary>
    Public Overrides ReadOnly Property ButtonSelectedGradientBegin() As Color
      Get
        Return Drawing.Color.FromArgb(255, 255, 222)
      End Get
    End Property

    Public Overrides ReadOnly Property ButtonSelectedGradientMiddle() As Color
      Get
        Return Drawing.Color.FromArgb(255, 225, 172)
      End Get
    End Property

    Public Overrides ReadOnly Property ButtonSelectedGradientEnd() As Color
      Get
        Return Drawing.Color.FromArgb(255, 203, 136)
      End Get
    End Property

    ''' <summary>
    ''' The pressed gradient starts at the darkest orange here, 254,128,62, and ends at 255,223,154,
    ''' the checked gradient's start colour.
    ''' </summary>
    Public Overrides ReadOnly Property ButtonPressedGradientBegin() As Color
      Get
        Return Drawing.Color.FromArgb(254, 128, 62)
      End Get
    End Property

    Public Overrides ReadOnly Property ButtonPressedGradientMiddle() As Color
      Get
        Return Drawing.Color.FromArgb(255, 177, 109)
      End Get
    End Property

    Public Overrides ReadOnly Property ButtonPressedGradientEnd() As Color
      Get
        Return Drawing.Color.FromArgb(255, 223, 154)
      End Get
    End Property

    ''' <summary>
    ''' CheckSelectedBackground and CheckPressedBackground reuse the pressed-gradient start
    ''' 254,128,62, so a hovered or pressed check is darker than this resting 255,192,111.
    ''' </summary>
    Public Overrides ReadOnly Property CheckBackground() As Color
      Get
        Return Drawing.Color.FromArgb(255, 192, 111)
      End Get
    End Property

    Public Overrides ReadOnly Property CheckSelectedBackground() As Color
      Get
        Return Drawing.Color.FromArgb(254, 128, 62)
      End Get
    End Property

    Public Overrides ReadOnly Property CheckPressedBackground() As Color
      Get
        Return Drawing.Color.FromArgb(254, 128, 62)
      End Get
    End Property

    ''' <summary>
    ''' Pairs with the white GripLight, and the contrast between the two draws the grip.
    ''' </summary>
    Public Overrides ReadOnly Property GripDark() As Color
      Get
        Return Drawing.Color.FromArgb(84, 84, 117)
      End Get
    End Property

    Public Overrides ReadOnly Property GripLight() As Color
      Get
        Return Drawing.Color.FromArgb(255, 255, 255)
      End Get
    End Property

    ''' <summary>
    ''' These three match ToolStripGradientBegin, Middle and End, so the image margin of drop-down
    ''' menus continues the tool bar's shading.
    ''' </summary>
    Public Overrides ReadOnly Property ImageMarginGradientBegin() As Color
      Get
        Return Drawing.Color.FromArgb(249, 249, 255)
      End Get
    End Property

    Public Overrides ReadOnly Property ImageMarginGradientMiddle() As Color
      Get
        Return Drawing.Color.FromArgb(225, 226, 236)
      End Get
    End Property

    Public Overrides ReadOnly Property ImageMarginGradientEnd() As Color
      Get
        Return Drawing.Color.FromArgb(147, 145, 176)
      End Get
    End Property

    Public Overrides ReadOnly Property ImageMarginRevealedGradientBegin() As Color
      Get
        Return Drawing.Color.FromArgb(215, 215, 226)
      End Get
    End Property

    Public Overrides ReadOnly Property ImageMarginRevealedGradientMiddle() As Color
      Get
        Return Drawing.Color.FromArgb(184, 185, 202)
      End Get
    End Property

    Public Overrides ReadOnly Property ImageMarginRevealedGradientEnd() As Color
      Get
        Return Drawing.Color.FromArgb(118, 116, 151)
      End Get
    End Property

    ''' <summary>
    ''' Begin and end are equal, so the menu strip is filled flat in 215,215,229 rather than graded.
    ''' </summary>
    Public Overrides ReadOnly Property MenuStripGradientBegin() As Color
      Get
        Return Drawing.Color.FromArgb(215, 215, 229)
      End Get
    End Property

    Public Overrides ReadOnly Property MenuStripGradientEnd() As Color
      Get
        Return Drawing.Color.FromArgb(215, 215, 229)
      End Get
    End Property

    Public Overrides ReadOnly Property MenuItemSelected() As Color
      Get
        Return Drawing.Color.FromArgb(255, 238, 194)
      End Get
    End Property

    Public Overrides ReadOnly Property MenuItemBorder() As Color
      Get
        Return Drawing.Color.FromArgb(75, 75, 111)
      End Get
    End Property

    ''' <summary>
    ''' Uses the same 124,124,148 as ToolStripBorder, so drop-down menu borders and tool strip
    ''' borders match.
    ''' </summary>
    Public Overrides ReadOnly Property MenuBorder() As Color
      Get
        Return Drawing.Color.FromArgb(124, 124, 148)
      End Get
    End Property

    Public Overrides ReadOnly Property MenuItemSelectedGradientBegin() As Color
      Get
        Return Drawing.Color.FromArgb(255, 255, 222)
      End Get
    End Property

    Public Overrides ReadOnly Property MenuItemSelectedGradientEnd() As Color
      Get
        Return Drawing.Color.FromArgb(255, 203, 136)
      End Get
    End Property

    ''' <summary>
    ''' The pressed item gradient goes from near-white 232,233,242 down to 172,170,194. Its middle
    ''' colour equals ImageMarginRevealedGradientMiddle.
    ''' </summary>
    Public Overrides ReadOnly Property MenuItemPressedGradientBegin() As Color
      Get
        Return Drawing.Color.FromArgb(232, 233, 242)
      End Get
    End Property

    Public Overrides ReadOnly Property MenuItemPressedGradientMiddle() As Color
      Get
        Return Drawing.Color.FromArgb(184, 185, 202)
      End Get
    End Property

    Public Overrides ReadOnly Property MenuItemPressedGradientEnd() As Color
      Get
        Return Drawing.Color.FromArgb(172, 170, 194)
      End Get
    End Property

    ''' <summary>
    ''' The rafting container, status strip, content panel and tool strip panel all use the same
    ''' 215,215,229 to 243,243,247 pair, which starts at the MenuStrip colour.
    ''' </summary>
    Public Overrides ReadOnly Property RaftingContainerGradientBegin() As Color
      Get
        Return Drawing.Color.FromArgb(215, 215, 229)
      End Get
    End Property

    Public Overrides ReadOnly Property RaftingContainerGradientEnd() As Color
      Get
        Return Drawing.Color.FromArgb(243, 243, 247)
      End Get
    End Property

    ''' <summary>
    ''' This dark 110,109,143 pairs with the white SeparatorLight, so each separator is drawn as a
    ''' two-tone line.
    ''' </summary>
    Public Overrides ReadOnly Property SeparatorDark() As Color
      Get
        Return Drawing.Color.FromArgb(110, 109, 143)
      End Get
    End Property

    Public Overrides ReadOnly Property SeparatorLight() As Color
      Get
        Return Drawing.Color.FromArgb(255, 255, 255)
      End Get
    End Property

    Public Overrides ReadOnly Property StatusStripGradientBegin() As Color
      Get
        Return Drawing.Color.FromArgb(215, 215, 229)
      End Get
    End Property

    Public Overrides ReadOnly Property StatusStripGradientEnd() As Color
      Get
        Return Drawing.Color.FromArgb(243, 243, 247)
      End Get
    End Property

    Public Overrides ReadOnly Property ToolStripBorder() As Color
      Get
        Return Drawing.Color.FromArgb(124, 124, 148)
      End Get
    End Property

    ''' <summary>
    ''' Near-white fill behind drop-down items, lighter than any strip gradient in this table.
    ''' </summary>
    Public Overrides ReadOnly Property ToolStripDropDownBackground() As Color
      Get
        Return Drawing.Color.FromArgb(253, 250, 255)
      End Get
    End Property

    ''' <summary>
    ''' The light start 249,249,255 and dark end 147,145,176 give the tool bar its shading, and the
    ''' image margin reuses all three stops.
    ''' </summary>
    Public Overrides ReadOnly Property ToolStripGradientBegin() As Color
      Get
        Return Drawing.Color.FromArgb(249, 249, 255)
      End Get
    End Property

    Public Overrides ReadOnly Property ToolStripGradientMiddle() As Color
      Get
        Return Drawing.Color.FromArgb(225, 226, 236)
      End Get
    End Property

    Public Overrides ReadOnly Property ToolStripGradientEnd() As Color
      Get
        Return Drawing.Color.FromArgb(147, 145, 176)
      End Get
    End Property

    Public Overrides ReadOnly Property ToolStripContentPanelGradientBegin() As Color
      Get
        Return Drawing.Color.FromArgb(215, 215, 229)
      End Get
    End Property

    Public Overrides ReadOnly Property ToolStripContentPanelGradientEnd() As Color
      Get
        Return Drawing.Color.FromArgb(243, 243, 247)
      End Get
    End Property

    Public Overrides ReadOnly Property ToolStripPanelGradientBegin() As Color
      Get
        Return Drawing.Color.FromArgb(215, 215, 229)
      End Get
    End Property

    Public Overrides ReadOnly Property ToolStripPanelGradientEnd() As Color
      Get
        Return Drawing.Color.FromArgb(243, 243, 247)
      End Get
    End Property

    ''' <summary>
    ''' The overflow gradient, 186,185,206 to 118,116,146, starts darker than the tool strip's
    ''' 249,249,255, which sets the overflow button apart from the rest of the bar.
    ''' </summary>
    Public Overrides ReadOnly Property OverflowButtonGradientBegin() As Color
      Get
        Return Drawing.Color.FromArgb(186, 185, 206)
      End Get
    End Property

    Public Overrides ReadOnly Property OverflowButtonGradientMiddle() As Color
      Get
        Return Drawing.Color.FromArgb(156, 155, 180)
      End Get
    End Property

    Public Overrides ReadOnly Property OverflowButtonGradientEnd() As Color
      Get
        Return Drawing.Color.FromArgb(118, 116, 146)
      End Get
    End Property

  End Class

End Module
