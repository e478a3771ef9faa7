/*
 * Java interfaces of the Swing emulation. The translation keeps the constants of SwingConstants,
 * ScrollPaneConstants, WindowConstants and AttributeSet in the matching *_Constants classes, and
 * the classes that implement these interfaces are reached through their own types, so none of
 * them declares members.
 */
namespace net.swing
{
    public interface SwingConstants
    {
    }

    public interface ScrollPaneConstants
    {
    }

    public interface WindowConstants
    {
    }

    /// <summary>Implemented by AbstractAction; the actions are called as ActionListener.</summary>
    public interface Action
    {
    }

    /// <summary>Implemented by ImageIcon, the only icon the components show.</summary>
    public interface Icon
    {
    }

    /// <summary>Implemented by DefaultListModel.</summary>
    public interface ListModel
    {
    }

    /// <summary>Implemented by DefaultListCellRenderer; JComboBox.SetRenderer ignores it.</summary>
    public interface ListCellRenderer
    {
    }

    /// <summary>Implemented by the spinner models.</summary>
    public interface SpinnerModel
    {
    }

    /// <summary>Named by TemplateDialog's imports only; the look and feel is that of Windows Forms.</summary>
    public class UIManager
    {
    }
}

namespace net.swing.border
{
    /// <summary>Implemented by the borders that JComponent.SetBorder takes.</summary>
    public interface Border
    {
    }
}

namespace net.swing.text
{
    public interface AttributeSet
    {
    }
}
