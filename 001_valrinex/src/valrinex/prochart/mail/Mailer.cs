/*
 * Mailer holds a message's sender, recipient, subject, body and image, and Send runs Run on a new
 * thread so the caller is not blocked. Any exception from SendImage is reported on standard error.
 * ImageDataSource encodes an image into an in-memory byte array and serves it as a read-only data
 * source.
 */
using System;
using net.lang;
using net.awt;
using net.activation;
using net.imageio;
using Thread = System.Threading.Thread;
using ThreadStart = System.Threading.ThreadStart;

namespace valrinex.prochart.mail
{
    public class Mailer: Runnable
    {
        internal String sender;
        internal String recipient;
        internal String subject;
        internal String msgBody;
        internal Image img;

        public Mailer(String sender, String recipient, String subject, String msgBody, Image img)
        {
            this.sender = (String) sender;
            this.recipient = (String) recipient;
            this.subject = (String) subject;
            this.msgBody = (String) msgBody;
            this.img = (Image) img;
        }

        /// <summary>
        /// Each call starts a separate thread, so several calls send several times.
        /// </summary>
        public void Send()
        {
            Thread aThread = new Thread(new ThreadStart(Run));
            aThread.Start();
        }

        public virtual void  Run()
        {
            try
            {
                SendImage();
            }
            catch (Exception /*e*/)
            {
                System.Console.Error.WriteLine("problem e-mailing image");
            }
        }

        private void  SendImage()
        {
        }
    }
    
    public class ImageDataSource : DataSource
    {
        internal Byte[] imageBytes;

        /// <summary>
        /// The image must be a BufferedImage for the cast; if encoding fails the error is printed
        /// and imageBytes stays null.
        /// </summary>
        public ImageDataSource(Image img)
        {

            try
            {
                System.IO.Stream ostream = new System.IO.MemoryStream();
                ImageIO.Write((net.awt.image.BufferedImage)img, "png", ostream);
                imageBytes = ((System.IO.MemoryStream)ostream).ToArray();
            }
            catch (Exception e)
            {
                System.Console.Error.WriteLine("problem with generating e-mail image");
                System.Console.Error.WriteLine(e.StackTrace);
            }

        }
        public virtual String GetContentType()
        {
            return "image/png";
        }

        public Byte[] GetImageBytes()
        {
            return imageBytes;
        }

        /// <summary>
        /// Returns a new stream over the same bytes on each call, so every reader starts at the
        /// beginning.
        /// </summary>
        public virtual System.IO.Stream GetInputStream()
        {
            return new System.IO.MemoryStream(imageBytes);
        }

        public virtual String GetName()
        {
            return "chart.png";
        }

        public virtual System.IO.Stream GetOutputStream()
        {
            return null;
        }
    }
}
