' Stand-in for the outside VB6-migration runtime (VBLibrary), which is not to be had here.

''' <summary>The constants of the VB6 3D controls (panel, option, frame). The designer files name
''' each value under several spellings: each is an alias of one value.</summary>
Namespace Threed

    ''' <summary>Where a 3D panel's caption stands (left/right/centre, top/middle/bottom).</summary>
    Public Enum Constants_Alignment
        ssLeftTop = 0
        ssLeftMiddle = 1
        ssLeftBottom = 2
        ssRightTop = 3
        ssRightMiddle = 4
        ssRightBottom = 5
        ssCenterTop = 6
        ssCenterMiddle = 7
        ssCenterBottom = 8
        AlignCenter = ssCenterMiddle
        AlignCenterCenter = ssCenterMiddle
        AlignmentCenter = ssCenterMiddle
        Alignment_Center = ssCenterMiddle
        Alignment_MiddleCenter = ssCenterMiddle
        Both_Centered = ssCenterMiddle
        BottomLeft = ssLeftBottom
        [Center] = ssCenterMiddle
        CenterMiddle = ssCenterMiddle
        Center_Center = ssCenterMiddle
        Center_Middle = ssCenterMiddle
        Centered = ssCenterMiddle
        Centre = ssCenterMiddle
        Centre_Centre = ssCenterMiddle
        Centro = ssCenterMiddle
        Constant_Center = ssCenterMiddle
        MiddleCenter = ssCenterMiddle
        TopCenter = ssCenterTop
        VB6AlignmentCenter = ssCenterMiddle
        VB6App = ssCenterMiddle
        VB6_AlignmentCenter = ssCenterMiddle
        _7_MiddleCenter = ssCenterMiddle
        cc3CenterMiddle = ssCenterMiddle
        ssAlignCenter = ssCenterMiddle
        ssCaptionAlignmentCenter = ssCenterMiddle
        ssCompAlignBottomCenter = ssCenterBottom
        ssTextAlignMiddleCenter = ssCenterMiddle
        sscCenterMiddle = ssCenterMiddle
        sse3DAlignCenterCenter = ssCenterMiddle
        sspaLeftCenter = ssLeftMiddle
        u3dAlignLeft = ssLeftMiddle
        vb3DAlignCenter = ssCenterMiddle
        vb3DCenter = ssCenterMiddle
        vb3DTopLeft = ssLeftTop
        vb3DcCenter = ssCenterMiddle
        vb3dRight = ssRightMiddle
        vbAlignCenter = ssCenterMiddle
        vbAlignmentCenterCenter = ssCenterMiddle
        vbCenter = ssCenterMiddle
        vbCenterAlignment = ssCenterMiddle
        vbDialogAlignCenter = ssCenterMiddle
        vbLeft = ssLeftMiddle
        vbRightJustify = ssRightMiddle
        vic7 = ssCenterMiddle
        vs3dCenter = ssCenterMiddle
        vsa7CenterJustify = ssCenterMiddle
    End Enum

    ''' <summary>A 3D control's background: transparent or opaque.</summary>
    Public Enum Constants_BackStyle
        ssTransparent = 0
        ssOpaque = 1
        Opaque = ssOpaque
        Transparent = ssTransparent
        ssBackStyleOpaque = ssOpaque
        sse3DBackStyleTransparent = ssTransparent
        vbBTransparent = ssTransparent
        vbTransparent = ssTransparent
    End Enum

    ''' <summary>A 3D panel's bevel: none, inset or raised.</summary>
    Public Enum Constants_Bevel
        ssNoneBevel = 0
        ssInsetBevel = 1
        ssRaisedBevel = 2
        BevelNone = ssNoneBevel
        [None] = ssNoneBevel
        ssBevelInset = ssInsetBevel
        ssBevelNone = ssNoneBevel
        vb3DNone = ssNoneBevel
        vbRaised = ssRaisedBevel
    End Enum

    ''' <summary>A 3D panel's progress flood: none, left to right or downwards.</summary>
    Public Enum Constants_FloodType
        ssNone = 0
        ssLeftToRight = 1
        ssFloodDown = 3
        [Bar] = ssLeftToRight
        Constant_None = ssNone
        sspfNone = ssNone
        FloodFull = ssLeftToRight
        FloodNone = ssNone
        Flood_None = ssNone
        Flood_Off = ssNone
        Left_to_Right = ssLeftToRight
        NoFlood = ssNone
        [None] = ssNone
        [Text] = ssNone
        Transparent = ssNone
        TwoColors = ssNone
        VB6FloodNone = ssNone
        VB6None = ssNone
        VB6_FloodTypeNone = ssNone
        cc3None = ssNone
        flNao = ssNone
        flNone = ssNone
        flNormal = ssNone
        flPercent = ssLeftToRight
        ftLeftRight = ssLeftToRight
        ss3dFloodLeftRight = ssLeftToRight
        ssFloodLeftToRight = ssLeftToRight
        ssFloodNone = ssNone
        ssFloodingNone = ssNone
        ssNoFlood = ssNone
        sscFloodLeftToRight = ssLeftToRight
        sscFloodNone = ssNone
        sscNone = ssNone
        sse3DFloodTypeNone = ssNone
        u3dFloodOff = ssNone
        vb3DBorder = ssNone
        vb3DDownward = ssFloodDown
        vb3DFlat = ssNone
        vb3DNone = ssNone
        vb3dcNone = ssNone
        vbFloodLeftToRight = ssLeftToRight
        vbFloodNone = ssNone
        vbFloodPercent = ssLeftToRight
        vbNoFloodNone = ssNone
        vbNoFloodType = ssNone
        vbNone = ssNone
        vbNotFlood = ssNone
        vbSurface = ssNone
        vbTransparent = ssLeftToRight
        vbflNone = ssNone
        vic0 = ssNone
        vs3dNone = ssNone
        vs3dSurface = ssLeftToRight
    End Enum

    ''' <summary>Where a 3D option button's picture stands.</summary>
    Public Enum Constants_PictureAlignment
        vb3dCenter = 7
    End Enum

    ''' <summary>How a 3D panel draws its picture: as it is, tiled or stretched.</summary>
    Public Enum Constants_PictureBackgroundStyle
        ssPictureBackgroundNormal = 0
        ssPictureBackgroundTile = 1
        ssStretch = 2
        BackgroundStretched = ssStretch
        Background_Tiled = ssPictureBackgroundTile
        CenterMiddleOriginal = ssPictureBackgroundNormal
        Centered = ssPictureBackgroundNormal
        Constant_None = ssPictureBackgroundNormal
        HorizontalVertical = ssPictureBackgroundNormal
        No_Picture = ssPictureBackgroundNormal
        NotClipped = ssPictureBackgroundNormal
        PictureBackgroundCentered = ssPictureBackgroundNormal
        PictureBackgroundStretch = ssStretch
        PictureBackgroundStyleOPAQUE = ssPictureBackgroundNormal
        PictureBackgroundStyleTiled = ssPictureBackgroundTile
        PictureBackgroundTiled = ssPictureBackgroundTile
        Scaled = ssStretch
        [Stretch] = ssStretch
        Stretched = ssStretch
        StretchedAspectRatio = ssStretch
        StretchedPicture = ssStretch
        [Tile] = ssPictureBackgroundTile
        Tiled = ssPictureBackgroundTile
        TopLeft = ssPictureBackgroundNormal
        VB6PictureBackgroundTiled = ssPictureBackgroundTile
        VB6Tiled = ssPictureBackgroundTile
        VB6_PictureBackgroundStyleTiled = ssPictureBackgroundTile
        cc3BackgroundMasked = ssPictureBackgroundNormal
        pbsCentralizado = ssPictureBackgroundNormal
        ssBackgroundStretched = ssStretch
        ssCenter = ssPictureBackgroundNormal
        ssPictureBackgroundCentered = ssPictureBackgroundNormal
        ssPictureBackgroundCustom = ssPictureBackgroundNormal
        ssPictureBackgroundStyleStretch = ssStretch
        ssPictureBackgroundTiled = ssPictureBackgroundTile
        ssPictureInImageLeft = ssPictureBackgroundNormal
        ssTile = ssPictureBackgroundTile
        sscPictureBackgroundPadded = ssPictureBackgroundNormal
        sse3DPictureBackgroundTile = ssPictureBackgroundTile
        sspbsNone = ssPictureBackgroundNormal
        sspbsTiled = ssPictureBackgroundTile
        u3dPictStyleTiled = ssPictureBackgroundTile
        vb3DPictureBackgroundRaised = ssPictureBackgroundNormal
        vb3DPictureBackgroundStyleTile = ssPictureBackgroundTile
        vb3DPictureBackgroundStyleTiled = ssPictureBackgroundTile
        vb3PictureBackgroundTiled = ssPictureBackgroundTile
        vb3dNonTiles = ssPictureBackgroundNormal
        vb3dRaised = ssPictureBackgroundNormal
        vb3pbTiled = ssPictureBackgroundTile
        vbBackgroundStyled = ssPictureBackgroundNormal
        vbFill3D = ssStretch
        vbPBSCentered = ssPictureBackgroundNormal
        vbPictureAlignCenter = ssPictureBackgroundNormal
        vbPictureBackgroundOriginalSize = ssPictureBackgroundNormal
        vbPictureBackgroundStretched = ssStretch
        vbPictureBackgroundStyleOpaque = ssPictureBackgroundNormal
        vbPictureBackgroundStyleTiledInBackground = ssPictureBackgroundTile
        vbPictureBackgroundTiled = ssPictureBackgroundTile
        vbStretched = ssStretch
        vbTile = ssPictureBackgroundTile
        vic2Pixels = ssStretch
        vs3DcontainedBackgroundPicture = ssPictureBackgroundNormal
        vs3dStrech = ssStretch
        xpPicturAndGradiant = ssPictureBackgroundNormal
    End Enum

End Namespace
