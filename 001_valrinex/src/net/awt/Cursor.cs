/*
 * Wraps Windows Forms cursors. Predefined ones come from the shared Cursors set, and custom ones
 * are loaded by name from an embedded ".cur" resource. Loading reads the resource into memory
 * and builds the Windows Forms cursor from those bytes. The finalizer disposes only the custom
 * cursors that this class created.
 */
using System;
using System.IO;
using System.Reflection;
using System.Drawing.Imaging;
using System.Runtime.InteropServices;
using System.ComponentModel;

namespace net.awt
{
    [Serializable()]
    public class Cursor
    {
        public const int DEFAULT_CURSOR = 0;
        public const int HSPLIT_CURSOR = 1;
        public const int VSPLIT_CURSOR = 2;
        public const int CUSTOM_CURSOR = -1;

        private const int LR_LOADFROMFILE = 0x0010;
        private const int IMAGE_CURSOR = 0x0002;

        private int type;
        internal System.Windows.Forms.Cursor netCursor;

        [DllImport("user32.dll", SetLastError = true)]
        private static extern IntPtr LoadImage(IntPtr hInst, string path, int type, int width, int height, int flags);

        [DllImport("user32.dll")]
        private static extern bool DestroyCursor(IntPtr handle);

        public Cursor(System.Windows.Forms.Cursor netCursor, int type)
        {
            this.netCursor = netCursor;
            this.type = type;
        }

        public Cursor(string name) : this(LoadCursor(name), CUSTOM_CURSOR)
        {
        }
        
        private static System.Windows.Forms.Cursor LoadCursor(string name)
        {
            // GetManifestResourceStream returns null for an unknown name, and Read then throws
            // NullReferenceException.
            Stream src = typeof(Cursor).Assembly.GetManifestResourceStream("img." + name + ".cur");
            byte[] data = new byte[256];
            int read;
            
            // Reads in 256-byte chunks until Read returns 0, which collects the whole resource.
            using (MemoryStream mem = new MemoryStream()) {
                while (1 == 1) {
                    read = src.Read(data, 0, data.Length);
                    if (read > 0) mem.Write(data, 0, read);
                    else {
                        data = mem.ToArray();
                        break;
                    }
                }
            }

            // The Windows Forms cursor reads the .cur data itself, so no Win32 call is needed; the
            // cursor keeps its own copy and disposes it.
            System.Windows.Forms.Cursor cur = new System.Windows.Forms.Cursor(new MemoryStream(data));

            return cur;
        }
        
        ~Cursor()
        {
            // Predefined cursors are shared Cursors instances, so disposing them would break every
            // other user.
            if (type == CUSTOM_CURSOR) netCursor.Dispose();
        }

        public static Cursor GetPredefinedCursor(int type)
        {
            switch (type) {
                case DEFAULT_CURSOR: return new Cursor(System.Windows.Forms.Cursors.Default, DEFAULT_CURSOR);
                case HSPLIT_CURSOR: return new Cursor(System.Windows.Forms.Cursors.HSplit, HSPLIT_CURSOR);
                case VSPLIT_CURSOR: return new Cursor(System.Windows.Forms.Cursors.VSplit, VSPLIT_CURSOR);
                // Any unknown type, including CUSTOM_CURSOR, gives the default cursor.
                default: return GetDefaultCursor();
            }
        }

        public static Cursor GetDefaultCursor()
        {
            return GetPredefinedCursor(DEFAULT_CURSOR);
        }
    }
}
