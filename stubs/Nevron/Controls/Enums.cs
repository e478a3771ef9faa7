// Stand-in for the Nevron UI suite, written from the project's callers (no registry serves it).
namespace Nevron.UI.WinForm.Controls
{
    public enum DefaultableBoolean { Default, True, False }
    public enum CommandStyle { Default, TextOnly, ImageOnly, ImageAndText, ImageBeforeText, Button, Label, Panel }
    public enum ShowArrowStyle { Automatic, Normal, Arrow, Text, DontShow, Never, ImageStateDependent, WhenMouseOver, True, False }
    public enum DropDownBehavior { None, AlwaysOpenDropDown, ArrowOnly, NeverOpenDropDown, PopupMenuOnly }
    public enum BackgroundType { Default, Gradient, Linear, Office2007, Pane, ThemeCommandBackground }
    public enum ColorScheme { Custom, Office2010Black }
    public enum GradientStyle { Vertical, Horizontal, LinearToBottom, LinearToTopLeft }
    public enum GroupBoxStyle { Default }
    public enum ProgressBarStyle { Default, Gradient }
    public enum FillStyle { None, Solid, Color, ColorFill, Gradient, LinearGradient, RadialGradient, Glass, Gel, Image, Hatch, BackwardDagonal, BrushString }
    public enum PaletteInheritance { None, All, Merge, Disabled, DisabledAndSystemColors }
    public enum PredefinedFrame { Zero, WhidbeySquare, WhidbeySlightlyRounded, WhidbeyVeryRounded, WhidbeyExtraRounded, WhidbeyExtraSquare, WhidbeyFormFrame, YellowGlazed, Zack }
}
