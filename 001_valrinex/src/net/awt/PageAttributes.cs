/*
 * Page attributes whose methods only pass their signatures to test.Debug.Api. GetOrigin always
 * returns null.
 */
namespace net.awt
{
    public class PageAttributes
    {
        public PageAttributes()
        {
            test.Debug.Api("public net.awt.PageAttributes()");
        }

        public void SetColor(net.awt.PageAttributes.ColorType p1)
        {
            test.Debug.Api("public void net.awt.PageAttributes.setColor(net.awt.PageAttributes$ColorType)");
        }

        public void SetOrientationRequested(net.awt.PageAttributes.OrientationRequestedType p1)
        {
            test.Debug.Api("public void net.awt.PageAttributes.setOrientationRequested(net.awt.PageAttributes$OrientationRequestedType)");
        }

        public net.awt.PageAttributes.OriginType GetOrigin()
        {
            test.Debug.Api("public net.awt.PageAttributes$OriginType net.awt.PageAttributes.getOrigin()");
            return null;
        }

        public class ColorType
        {
            /// <summary>
            /// Every constant in these nested types is null, so COLOR equals MONOCHROME and
            /// PORTRAIT equals LANDSCAPE, and they cannot be told apart.
            /// </summary>
            public static readonly ColorType COLOR = null;
            public static readonly ColorType MONOCHROME = null;
        }

        public class OrientationRequestedType
        {
            public static readonly OrientationRequestedType PORTRAIT = null;
            public static readonly OrientationRequestedType LANDSCAPE = null;
        }

        public class OriginType 
        {
            public static readonly OriginType PHYSICAL = null;
            public static readonly OriginType PRINTABLE = null;
        }
    }
}
