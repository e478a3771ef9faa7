/*
 * Computes form positions against Windows Forms screens. It can give a top-left point that centres
 * a form in a screen's working area, or a point left of every screen that hides a form. It can
 * also move, and if needed shrink, a rectangle so it fits on the screen that holds most of it. All
 * methods are stateless and return new values.
 */
using System;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace Foundation
{
    public static class LayoutUtil
    {
        public static Point GetCenteredCoordinates(Screen screen, Size formSize)
        {
            // Example: a working area with Left 0 and Width 1920 gives centre X 960. A form 800
            // wide then moves X back to 560, so the form's centre sits on the area's centre.
            var point = new Point(
                (int)Math.Floor((screen.WorkingArea.Left + (screen.WorkingArea.Width / 2f))),
                (int)Math.Floor((screen.WorkingArea.Top + (screen.WorkingArea.Height / 2f)))
            );

            point.X -= (int)Math.Floor((formSize.Width / 2f));
            point.Y -= (int)Math.Floor((formSize.Height / 2f));

            return point;
        }

        public static Point GetOffscreenCoordinates(Size formSize)
        {
            // The leftmost screen edge minus the form width places the form's right edge exactly
            // on that edge, so no part of it shows on any screen.
            var startOfMostLeftScreen = Screen.AllScreens.Min(screenInner => screenInner.Bounds.Left);
            return new Point(startOfMostLeftScreen - formSize.Width, 0);
        }

        public static Rectangle AdjustBoundsToWithinScreenBounds(Rectangle bounds)
        {
            var result = new Rectangle(bounds.X, bounds.Y, bounds.Width, bounds.Height);

            var hostScreen = Screen.FromRectangle(result);

            // Containment is tested against the working area, but the shifts below use the full
            // screen bounds.
            if (hostScreen.WorkingArea.Contains(result))
            {
                return result;
            }

            if (result.Left < hostScreen.Bounds.Left)
            {
                result.Offset(hostScreen.Bounds.Left - result.Left, 0);
            }

            if (result.Right > hostScreen.Bounds.Right)
            {
                result.Offset(hostScreen.Bounds.Right - result.Right, 0);
                
                // Pinning the right edge of a rectangle wider than the screen pushes its left edge
                // off-screen, so the width is cut by the overhang. Example: width 2000 at X 0 on a
                // screen 0 to 1920 first moves to X -80, then ends at X 0 with width 1920.
                if (result.Left < hostScreen.Bounds.Left)
                {
                    var horizontalOffset = hostScreen.Bounds.Left - result.Left;
                    result.Width -= horizontalOffset;
                    result.Offset(horizontalOffset, 0);
                }
            }

            if (result.Top < hostScreen.Bounds.Top)
            {
                result.Offset(0, hostScreen.Bounds.Top - result.Top);
            }

            if (result.Bottom > hostScreen.Bounds.Bottom)
            {
                result.Offset(0, hostScreen.Bounds.Bottom - result.Bottom);
                // Vertical clamping works the same way: a rectangle taller than the screen ends
                // with its top at the screen top and its height cut to the screen height.
                if (result.Top < hostScreen.Bounds.Top)
                {
                    var verticalOffset = hostScreen.Bounds.Top - result.Top;
                    result.Height -= verticalOffset;
                    result.Offset(0, verticalOffset);
                }
            }

            return result;
        }
    }
}
