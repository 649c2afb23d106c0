// Stand-in for DevComponents DotNetBar: the enums the VB menu's designers name.
using System;

namespace DevComponents.DotNetBar
{
    public enum eDotNetBarStyle { Office2000 = 0, OfficeXP = 1, Office2003 = 2, VS2005 = 3, Office2007 = 4, Office2010 = 5, Windows7 = 6, StyleManagerControlled = 7, Metro = 8, OfficeMobile2014 = 9, Office2016 = 10 }
    public enum eCornerType { Inherit = 0, Square = 1, Rounded = 2, Diagonal = 3, Rectangular = 4 }
    public enum eButtonColor { Blue = 0, BlueWithBackground = 1, Magenta = 2, MagentaWithBackground = 3, Office2007WithBackground = 4, Orange = 5, OrangeWithBackground = 6, BlueOrb = 7, Flat = 8 }
    public enum eShortcut { None = 0, F1 = 112, F2 = 113, F3 = 114, F4 = 115, ShiftF1 = 65648 }
    [Flags]
    public enum eBorderSide { None = 0, Left = 1, Right = 2, Top = 4, Bottom = 8, All = 15 }
    public enum eBorderType { None = 0, SingleLine = 1, Etched = 2, Raised = 3, Sunken = 4 }
    public enum eItemAlignment { Near = 0, Center = 1, Far = 2 }
    public enum eGrabHandleStyle { None = 0, Single = 1, Double = 2, ResizeHandle = 3 }
    public enum eBarType { Toolbar = 0, Menu = 1, StatusBar = 2, DockWindow = 3 }
    public enum eButtonTextAlignment { Center = 0, Left = 1, Right = 2 }
    public enum eTabStripStyle { Flat = 0, Office2003 = 1, VS2005 = 2, Office2007Document = 3, Metro = 4 }
    public enum eTabLayoutType { FitContainer = 0, FixedWithNavigationBox = 1, MultilineNoNavigationBox = 2 }
    public enum eStyle { Office2007Blue = 0, Office2010Silver = 1, Metro = 2 }
    public enum eStyleTextAlignment { Near = 0, Center = 1, Far = 2 }
    public enum eCheckBoxStyle { CheckBox = 0, RadioButton = 1 }
    public enum eBallonStyle { Balloon = 0, Alert = 1, Office2007Alert = 2 }
    public enum eAlertAnimation { None = 0, BottomToTop = 1, TopToBottom = 2, LeftToRight = 3, RightToLeft = 4 }
}

namespace DevComponents.DotNetBar.Controls
{
    public enum eScrollBarVisibility { Never = 0, Always = 1, Auto = 2 }
    // El codigo usa los cuatro nombres; Disabled = Off y Enabled = Enable.
    public enum eTouchHandling { Disabled = 0, Off = 0, Enabled = 1, Enable = 1 }
}

namespace DevComponents.DotNetBar.Metro
{
    public enum eMetroTileColor { Default = 0, Blue = 1, Orange = 2, Green = 3 }
}

namespace DevComponents.DotNetBar.Rendering
{
    public enum eOffice2007ColorScheme { Blue = 0, Silver = 1, Black = 2 }
}

namespace DevComponents.Editors
{
    public enum eHorizontalAlignment { Left = 0, Center = 1, Right = 2 }
}
