' Stand-in for DevComponents DotNetBar (DevComponents.DotNetBar2.dll): the e* enums, with the member names the project's code uses.
' The styling enums are accepted by the stand-in's controls and change nothing visible.

Namespace DevComponents.DotNetBar

    Public Enum eCornerType
        Square
        Rounded
    End Enum

    Public Enum eDotNetBarStyle
        StyleManagerControlled
        Office2003
        Office2007
        Windows7
        Metro
    End Enum

    Public Enum eColorSchemePart
        None
        BarBackground
        BarBackground2
        BarDockedBorder
        ItemText
        PanelBackground
        PanelBackground2
        PanelBorder
        PanelText
    End Enum

    Public Enum eStyleBorderType
        None
        Solid
    End Enum

    Public Enum eButtonColor
        Office2007WithBackground
        BlueWithBackground
        OrangeWithBackground
        Orange
        Magenta
    End Enum

    Public Enum eImagePosition
        Left
        Top
    End Enum

    Public Enum eCheckBoxStyle
        CheckBox
        RadioButton
    End Enum

    <Flags>
    Public Enum eBorderSide
        None = 0
        Left = 1
        Right = 2
        Bottom = 4
    End Enum

    Public Enum eBorderType
        None
        SingleLine
        Etched
    End Enum

    Public Enum eStyleTextAlignment
        Near
        Center
    End Enum

    Public Enum eButtonStyle
        ImageAndText
        TextOnlyAlways
    End Enum

    Public Enum eShortcut
        None
        F2
        AltDown
        AltDownArrow
        CtrlDown
    End Enum

    Public Enum eVerticalItemsAlignment
        Top
        Middle
    End Enum

    Public Enum eOrientation
        Horizontal
        Vertical
    End Enum

    Public Enum eStyle
        Office2007Blue
        Office2010Black
    End Enum

    Public Enum eTooltipColor
        System
        Yellow
        Lemon
    End Enum

    Public Enum eTabLayoutType
        FixedWithNavigationBox
    End Enum

    Public Enum eButtonTextAlignment
        Center
        Right
    End Enum

End Namespace

Namespace DevComponents.Editors

    Public Enum eDateTimePickerFormat
        [Short]
        Time
    End Enum

End Namespace
