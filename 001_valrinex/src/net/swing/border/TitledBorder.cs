/*
 * Border that JComponent.SetBorder turns into a titled group box around the component.
 */
namespace net.swing.border
{
    public class TitledBorder : AbstractBorder
    {
        private readonly string title;

        public TitledBorder(string title)
        {
            this.title = title;
        }

        public string GetTitle()
        {
            return title;
        }
    }
}
