/*
 * Java marker interfaces of the AWT emulation: the translation keeps their constants in the
 * matching *_Constants classes, so the interfaces themselves declare nothing, except Stroke and
 * Shape, which Graphics2D reads through the classes that implement them.
 */
namespace net.awt
{
    public interface ItemSelectable
    {
    }

    public interface Adjustable
    {
    }

    /// <summary>Implemented by BasicStroke, the only stroke Graphics2D draws with.</summary>
    public interface Stroke
    {
    }

    /// <summary>Implemented by the geometry that Graphics2D.Draw and Fill take.</summary>
    public interface Shape
    {
    }
}
