/*
 * User-interface component classes that ui/UIColorDialog.cs imports by name and does not use;
 * the dialog is built from the net.swing components instead.
 */
namespace valrinex.uicomp
{
    public class VeUICheckBoxMenuItem { }
    public class VeUIHotKeyPanel { }
    public class VeUILabel { }
    public class VeUIMenuItem { }
    public class VeUIMouseUitl { }
    public class VeUIOptionPaneEx { }
    public class VeUIScroller { }
}
