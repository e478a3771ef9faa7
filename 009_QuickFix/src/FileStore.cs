/*
 * Persists a session's messages and sequence numbers in four files that share one prefix. The body
 * file holds message text back to back. The header file holds 12-byte records mapping each
 * sequence number to an offset and length in the body. The seqnums file holds both next sequence
 * numbers, and the session file holds the creation time. A MemoryStore keeps the sequence numbers
 * and creation time in memory, m_offsets indexes the body file, and open rebuilds both from disk.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.IO;

namespace QuickFix
{
    /// <summary>
    /// File implentation of MessageStore
    /// </summary>
    class FileStore : MessageStore
    {
        /// <summary>
        /// Builds the four file names from the session identifiers, then loads any existing state
        /// through open. Example: prefix B-S-T gives B-S-T.body, B-S-T.header, B-S-T.seqnums and
        /// B-S-T.session in path.
        /// </summary>
        public FileStore(string path, SessionID s)
        {
            // The directory is created before an empty path is turned into the current directory.
            Utility.file_mkdir(path);

            if (path.Length == 0)
                path = ".";

            string beginString = s.getBeginString().getString();
            string senderCompID = s.getSenderCompID().getString();
            string targetCompID = s.getTargetCompID().getString();
            string sessionQualifier = s.getSessionQualifier();

            string prefix = beginString + "-" + senderCompID + "-" + targetCompID;
            if (sessionQualifier.Length > 0)
                prefix += "-" + sessionQualifier;
            string file = Utility.file_appendpath(path, prefix + ".");
            m_msgFileName = file + "body";
            m_headerFileName = file + "header";
            m_seqNumsFileName = file + "seqnums";
            m_sessionFileName = file + "session";

            // The cache must exist before open runs, because populateCache fills it.
            m_cache = new MemoryStore();

            try
            {
                open(false);
            }
            catch (IOException e)
            {
                // I/O failures while opening are reported as a ConfigError with the same message.
                throw new ConfigError(e.Message);
            }

            if (m_offsets == null)
                m_offsets = new Dictionary<int, KeyValuePair<int, int>>();
        }

        /// <summary>
        /// Close writable files
        /// </summary>
        private void close()
        {
            m_msgFile.Close();
            m_headerFile.Close();
            m_seqNumsFile.Close();
            m_sessionFile.Close();
        }

        #region MessageStoreFactory Members
        /// <summary>
        /// Store a message with a sequence number
        /// Parameters:
        ///   msgSeqNum - MsgSeqNum field of the message
        ///   msg - the raw message to be stored
        /// </summary>
        /// <param name="msgSeqNum"></param>
        /// <param name="msg"></param>
        /// <returns>true if successful, false otherwise</returns>
        public virtual bool set(int msgSeqNum, string msg)
        {
            // Seek to end of msg file
            if (m_msgFile.CanSeek)
                m_msgFile.Seek(0, SeekOrigin.End);
            else
                throw new IOException("Cannot seek to end of " + m_msgFileName);

            // Seek to end of header file
            if (m_headerFile.CanSeek)
                m_headerFile.Seek(0, SeekOrigin.End);
            else
                throw new IOException("Cannot seek to end of " + m_headerFileName);

            // Save the output file pointer position
            int offset = (int)m_msgFile.Position;

            // Position is cast to int and gives the body offset where this message starts.
            if (offset < 0)
                throw new IOException("Unable to get file pointer position from " + m_msgFileName);

            // size counts chars, which equals the byte count because the loop below writes one
            // byte per char.
            int size = msg.Length;

            // Write the stuff into the header file
            m_headerFile.Write(BitConverter.GetBytes(msgSeqNum), 0, 4);
            // Each header record is three 4-byte ints in BitConverter's byte order: sequence
            // number, offset, size. Example: storing ABC as 1 into an empty body gives (1, 0, 3),
            // and storing DE as 2 next gives (2, 3, 2).
            m_headerFile.Write(BitConverter.GetBytes(offset), 0, 4);
            m_headerFile.Write(BitConverter.GetBytes(size), 0, 4);

            // A repeated sequence number appends another header record and replaces the map entry,
            // so the latest copy wins both now and when populateCache replays the header in order.
            if (!m_offsets.ContainsKey(msgSeqNum))
            {
                m_offsets.Add(msgSeqNum, new KeyValuePair<int, int>(offset, size));
            }
            else
            {
                m_offsets[msgSeqNum] = new KeyValuePair<int, int>(offset, size);
            }

            // Write the stuff into the msg file
            // Note: I want to keep the same format as the other implementations and not add the include a newline
            //       in the body. For performance, would it be better to write the value as chars
            //       all at once instead of one at a time?.
            for (int i = 0; i < msg.Length; i++)
            {
                // Each char is cast to a byte, keeping only its low 8 bits; get reads the bytes
                // back with code page 28591.
                m_msgFile.WriteByte((byte)msg[i]);
            }

            // Both files are flushed before returning; the method returns true whenever it does
            // not throw.
            m_msgFile.Flush();
            m_headerFile.Flush();

            return true;
        }

        /// <summary>
        /// Fetch range of messages
        /// 
        /// Note: it has to be the same order they were sent in
        /// Parameters:
        ///   begin - the lower bound MsgSeqNum of the range. 
        ///   end   - the upper bound MsgSeqNum of the range
        ///   result - an empty array that the messages should be written into.
        /// </summary>
        /// <param name="begin"></param>
        /// <param name="end"></param>
        /// <param name="result"></param>
        public virtual void get(int begin, int end, List<string> result)
        {
            // result is emptied first, and sequence numbers with no stored message are skipped.
            // Example: begin 5 and end 7 with 6 missing yields the messages for 5 and 7, in that
            // order.
            result.Clear();
            string msg = "";
            for (int i = begin; i <= end; i++)
            {
                if (get(i, ref msg))
                    result.Add(msg);
            }
        }

        /// <summary>
        /// Gets the next outgoing sequence number
        /// </summary>
        /// <returns>the next outgoing sequence number</returns>
        public virtual int getNextSenderMsgSeqNum()
        {
            // Sequence numbers are served from the cache, which open loads from the seqnums file.
            return m_cache.getNextSenderMsgSeqNum();
        }

        /// <summary>
        /// Returns the next expected sequence number
        /// </summary>
        /// <returns>the next incoming sequence number</returns>
        public virtual int getNextTargetMsgSeqNum()
        {
            return m_cache.getNextTargetMsgSeqNum();
        }

        /// <summary>
        /// Set the next outgoing sequence number
        /// Parameters:
        ///   value - the next outgoing sequence number
        /// </summary>
        /// <param name="value"></param>
        public virtual void setNextSenderMsgSeqNum(int value)
        {
            // Each setter and incrementer updates the cache first, then rewrites the seqnums file
            // from it.
            m_cache.setNextSenderMsgSeqNum(value);
            setSeqNum();
        }

        /// <summary>
        /// Set the next expected sequence number
        /// </summary>
        /// <param name="value"></param>
        public virtual void setNextTargetMsgSeqNum(int value)
        {
            m_cache.setNextTargetMsgSeqNum(value);
            setSeqNum();
        }

        /// <summary>
        /// Increments the outgoing sequence number by one.
        /// </summary>
        public virtual void incrNextSenderMsgSeqNum()
        {
            m_cache.incrNextSenderMsgSeqNum();
            setSeqNum();
        }

        /// <summary>
        /// Increments the incoming sequence number by one.
        /// </summary>
        public virtual void incrNextTargetMsgSeqNum()
        {
            m_cache.incrNextTargetMsgSeqNum();
            setSeqNum();
        }

        /// <summary>
        /// Returns the creation time of the message store
        /// This is used by FIX sessions to determine if a session reset needs to occur.
        /// </summary>
        /// <returns></returns>
        public virtual UtcTimeStamp getCreationTime()
        {
            return m_cache.getCreationTime();
        }

        /// <summary>
        /// Resets store
        /// </summary>
        public virtual void reset()
        {
            // The cache is reset before open(true) deletes the files, so populateCache finds
            // nothing and the new files are written from the reset cache.
            m_cache.reset();
            open(true);
            // open has already written the session file, because the deleted file counted as new;
            // this call writes the same creation time again.
            setSession();
        }

        /// <summary>
        /// Refreshes cached variables by rereading the store from disk
        /// </summary>
        public virtual void refresh()
        {
            // No files are deleted here; open(false) rereads the header, seqnums and session files
            // into the reset cache.
            m_cache.reset();
            open(false);
        }

        #endregion


        private void setSeqNum()
        {
            // Rewrites from the start. For non-negative values the text is always 23 chars, so it
            // overwrites the previous contents exactly. Example: sender 5 and target 12 give
            // 0000000005 : 0000000012.
            m_seqNumsFile.Seek(0, SeekOrigin.Begin);
            string text = string.Format("{0, 10:d10} : {1, 10:d10}", getNextSenderMsgSeqNum(), getNextTargetMsgSeqNum());
            UTF8Encoding encoding = new UTF8Encoding(true);
            byte[] sendBytes = encoding.GetBytes(text);
            m_seqNumsFile.Write(sendBytes, 0, sendBytes.Length);
            m_seqNumsFile.Flush();
        }

        private void setSession()
        {
            // Writes the cache's creation time at the start of the file; populateCache reads the
            // whole file back as one timestamp.
            m_sessionFile.Seek(0, SeekOrigin.Begin);
            string text = UtcTimeStampConvertor.convert(m_cache.getCreationTime(), false);
            UTF8Encoding encoding = new UTF8Encoding(true);
            byte[] sendBytes = encoding.GetBytes(text);
            m_sessionFile.Write(sendBytes, 0, sendBytes.Length);
            m_sessionFile.Flush();
        }

        /// <summary>
        /// Reads one message using its offset and size from m_offsets; returns false when that
        /// sequence number was never stored.
        /// </summary>
        private bool get(int msgSeqNum, ref string msg)
        {
            if (!m_offsets.ContainsKey(msgSeqNum))
                return false;

            KeyValuePair<int, int> values = m_offsets[msgSeqNum];

            // Try to seek to the begining of our stuff
            if (m_msgFile.CanSeek)
                m_msgFile.Seek(values.Key, SeekOrigin.Begin);
            else
                throw new IOException("Unable to seek in file " + m_msgFileName);

            // Try to read a string from that position
            byte[] b = new byte[values.Value + 1];
            // Only a read of zero bytes raises an error; otherwise the bytes actually read form
            // the message.
            int charsRead = m_msgFile.Read(b, 0, values.Value);
            if (charsRead == 0)
                throw new IOException("Unable to read from file " + m_msgFileName);

            // Code page 28591 maps each byte to the char with the same code, undoing the
            // byte-per-char write in set.
            msg = Encoding.GetEncoding(28591).GetString(b, 0, charsRead);

            return true;
        }

        /// <summary>
        /// Closes any open streams, optionally deletes the files, reloads state from disk and
        /// reopens all four files. populateCache runs between the close and the reopen, so no other
        /// stream of this store holds the files while it reads them.
        /// </summary>
        private void open(bool deleteFile)
        {
            // Close the files if they are already open
            if (null != m_msgFile)
                m_msgFile.Close();
            if (null != m_headerFile)
                m_headerFile.Close();
            if (null != m_seqNumsFile)
                m_seqNumsFile.Close();
            if (null != m_sessionFile)
                m_sessionFile.Close();

            // After deletion, populateCache finds no files and the cache keeps its current values.
            if (deleteFile)
            {
                // If delete specified, delete the files
                Utility.file_unlink(m_msgFileName);
                Utility.file_unlink(m_headerFileName);
                Utility.file_unlink(m_seqNumsFileName);
                Utility.file_unlink(m_sessionFileName);
                m_offsets.Clear();
            }

            // Set up the cache
            populateCache();

            // OpenOrCreate keeps existing content; set seeks to the end before every write.
            m_msgFile = new FileStream(m_msgFileName, FileMode.OpenOrCreate);
            if (m_msgFile == null)
                throw new ConfigError("Could not open body file: " + m_msgFileName);
            m_headerFile = new FileStream(m_headerFileName, FileMode.OpenOrCreate);
            if (m_headerFile == null)
                throw new ConfigError("Could not open header file: " + m_headerFileName);
            m_seqNumsFile = new FileStream(m_seqNumsFileName, FileMode.OpenOrCreate);
            if (m_seqNumsFile == null)
                throw new ConfigError("Could not open seqnums file: " + m_seqNumsFileName);

            // To replicate the Quickfix C++ implementation, a session file is only updated when it doesn't
            // exist or is empty.
            bool bNewSession = false;
            try
            {
                // Whether the session file exists decides if a creation time is written. An
                // existing file keeps the time populateCache loaded from it, and a missing one
                // receives the cache's current time.
                if (File.Exists(m_sessionFileName))
                {
                    m_sessionFile = new FileStream(m_sessionFileName, FileMode.Open, FileAccess.Read);
                }
                else
                {
                    m_sessionFile = null;
                }
            }
            catch (System.Exception)
            {
            	// if the file doesn't exist, this is the fallback
            }

            if (m_sessionFile == null)
            {
                bNewSession = true;
            }
            else
            {
                m_sessionFile.Close();
            }

            // Reopened read-write for setSession; the read-only handle above served only the
            // existence check.
            m_sessionFile = new FileStream(m_sessionFileName, FileMode.OpenOrCreate, FileAccess.ReadWrite);
            if (m_sessionFile == null)
                throw new ConfigError("Could not open session file");

            if (bNewSession)
            {
                setSession();
            }

            // Writing each value back to itself rewrites the seqnums file, so the file exists and
            // matches the cache after every open.
            setNextSenderMsgSeqNum(getNextSenderMsgSeqNum());
            setNextTargetMsgSeqNum(getNextTargetMsgSeqNum());
        }

        /// <summary>
        /// reads header, seqnums and session files into the m_offsets unsigned int map, 
        /// ifstream sequence numbers, and creation ifstream
        /// </summary>
        private void populateCache()
        {
            FileStream hfile = null;
            try
            {
                if (File.Exists(m_headerFileName))
                {
                    hfile = new FileStream(m_headerFileName, FileMode.Open);
                }
                else
                {
                    hfile = null;
                }
            }
            catch (System.Exception)
            {
                // if the file doesn't exist, this is the fallback
            }
            
            if (null != hfile)
            {
                // Header records are read 12 bytes at a time until a short read. A trailing
                // partial record is ignored, and later records for a sequence number overwrite
                // earlier ones.
                byte[] entry = new byte[12];
                while (hfile.Read(entry, 0, 12) == 12)
                {
                    int msgSeqNum = BitConverter.ToInt32(entry, 0);
                    int offset    = BitConverter.ToInt32(entry, 4);
                    int size      = BitConverter.ToInt32(entry, 8);

                    m_offsets[msgSeqNum] = new KeyValuePair<int,int>(offset, size);
                }
                hfile.Close();
            }

            FileStream seqFile = null;

            try
            {
                if (File.Exists(m_seqNumsFileName))
                {
                    seqFile = new FileStream(m_seqNumsFileName, FileMode.Open);
                }
                else
                {
                    seqFile = null;
                }
            }
            catch (System.Exception)
            {
                // if the file doesn't exist, this is the fallback
            }
            if (null != seqFile)
            {
                // format of seqNums is "{0, 10:d10} : {1, 10:d10}"
                byte[] bytes = new byte[23];
                int sender;
                int target;
                // Values are applied only if all 23 bytes are read and both 10-char fields parse;
                // otherwise the cache keeps its current values. Chars 0 to 9 hold the sender
                // number and chars 13 to 22 hold the target, skipping the 3-char separator.
                if (seqFile.Read(bytes, 0, 23) == 23
                    && int.TryParse(Encoding.UTF8.GetString(bytes, 0, 10), out sender)
                    && int.TryParse(Encoding.UTF8.GetString(bytes, 13, 10), out target))
                {
                    m_cache.setNextSenderMsgSeqNum(sender);
                    m_cache.setNextTargetMsgSeqNum(target);
                }
                seqFile.Close();
            }

            StreamReader reader = null;

            try
            {
                if (File.Exists(m_sessionFileName))
                {
                    reader = new StreamReader(m_sessionFileName);
                }
                else
                {
                    reader = null;
                }

                if (null != reader)
                {
                    string text = reader.ReadToEnd();
                    // An empty session file leaves the cache's creation time unchanged.
                    if (text.Length != 0)
                    {
                        m_cache.setCreationTime(UtcTimeStampConvertor.convert(text, true));
                    }
                    reader.Close();
                }
            }
            catch (System.Exception)
            {
                // file may not exist
                if (reader != null)
                {
                    // Any failure while reading or parsing the creation time is dropped once the
                    // reader is closed, and the cache keeps its current time.
                    reader.Close();
                }
            }
        }

        // File Streams
        FileStream m_msgFile;
        FileStream m_headerFile;
        FileStream m_seqNumsFile;
        FileStream m_sessionFile;

        // map of offsets in m_msgFileName
        // At 16 bytes per entry, 150,000 Order entries would require ~2.3MB memory
        IDictionary<int, KeyValuePair<int, int>> m_offsets = new Dictionary<int, KeyValuePair<int, int>>();

        /// <summary>
        /// Holds the sequence numbers and creation time; every read of them goes through it, and
        /// each change is written on to the files.
        /// </summary>
        MemoryStore m_cache;
        // file names
        string m_msgFileName;      // message bodies are stored here
        string m_headerFileName;   // SeqNum to byte offset in bodyFile/sizes stored here
        string m_seqNumsFileName;   // file which stores seqnums
        string m_sessionFileName;
    }
}
