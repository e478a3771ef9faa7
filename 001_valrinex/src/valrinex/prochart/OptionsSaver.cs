/*
 * Requests a stored address on its own thread and reads the first reply line; any failure only
 * prints a stack trace to standard error.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Threading;
using net.lang;

namespace valrinex.prochart {
    public class OptionsSaver : Runnable {
        private string saveURLString = null;
        internal OptionsSaver(string saveURLString_0) {
            saveURLString = saveURLString_0;
        }
        
        public void Start () {
            Thread t = new Thread (new ThreadStart (Run));
            // A new thread is a foreground thread by default, so it can keep the process alive
            // until the request returns.
            t.Start ();
        }
        
        public virtual void Run() {
            try {
                Uri saveURL = new Uri(saveURLString);
                using (WebResponse mResponse = WebRequest.Create(saveURL).GetResponse())
                using (TextReader mReader = new StreamReader(mResponse.GetResponseStream())) {
                    string line = mReader.ReadLine();
                }
            }
            catch(Exception error) {
                Console.Error.WriteLine(error.StackTrace);
            }
        }
    }
}
