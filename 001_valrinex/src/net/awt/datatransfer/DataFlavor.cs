/*
 * Identifies the kind of data a Transferable offers; the image flavor is the only one the chart
 * copies to the clipboard.
 */
namespace net.awt.datatransfer
{
    public class DataFlavor
    {
        public static readonly DataFlavor imageFlavor = new DataFlavor("image/x-java-image", "Image");

        private readonly string mimeType;
        private readonly string humanPresentableName;

        public DataFlavor(string mimeType, string humanPresentableName)
        {
            this.mimeType = mimeType;
            this.humanPresentableName = humanPresentableName;
        }

        public override bool Equals(object obj)
        {
            DataFlavor other = obj as DataFlavor;
            return other != null && other.mimeType == mimeType;
        }

        public override int GetHashCode()
        {
            return mimeType.GetHashCode();
        }
    }

    /// <summary>Passed to Clipboard.SetContents; told nothing, since the clipboard keeps a copy.</summary>
    public interface ClipboardOwner
    {
    }
}
