/*
 * An icon holding one image and a description; combo boxes and labels draw the image, and the
 * style editors find an icon again by its description.
 */
namespace net.swing
{
    public class ImageIcon : Icon
    {
        private net.awt.Image image;
        private string description;

        public ImageIcon(net.awt.Image image)
        {
            this.image = image;
        }

        public net.awt.Image GetImage()
        {
            return image;
        }

        public string GetDescription()
        {
            return description;
        }

        public void SetDescription(string description)
        {
            this.description = description;
        }
    }
}
