/*
 * Process-wide toolkit object that gives beeps, the screen resolution, a shared clipboard wrapper
 * and custom cursors. The toolkit and the clipboard are each created once, when the class
 * initializes.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Runtime.CompilerServices;
using net.awt.datatransfer;

namespace net.awt
{
    public class Toolkit
    {
        /// <summary>
        /// Stays 0 until some code assigns it, and GetScreenResolution returns it unchanged.
        /// </summary>
        public static int SCREEN_DPI;
        
        private static Toolkit defaultToolkit = new Toolkit();
        private static net.awt.datatransfer.Clipboard systemClipboard = new net.awt.datatransfer.Clipboard();

        [MethodImpl(MethodImplOptions.Synchronized)]
        public static Toolkit GetDefaultToolkit()
        {
            return defaultToolkit;
        }

        public void Beep()
        {
            System.Console.Beep();
        }

        public PrintJob GetPrintJob(Frame frame, string jobtitle, JobAttributes jobAttributes, PageAttributes pageAttributes) 
        {
            // Always returns null, so no print job is ever produced.
            return null;
        }

        public int GetScreenResolution()
        {
            return SCREEN_DPI;
        }

        public net.awt.datatransfer.Clipboard GetSystemClipboard()
        {
            return systemClipboard;
        }

        public Cursor CreateCustomCursor(Image cursor, Point hotSpot, string name) 
        {
            // Only the name is used: Cursor(string) loads an embedded .cur resource, and that file
            // carries its own image and hot spot.
            return new net.awt.Cursor(name);
        }
    }
}
