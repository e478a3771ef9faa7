/*
 * Collects incoming text in a buffer and cuts complete protocol messages out of it one at a time.
 * addToStream appends data. readFixMessage skips anything before the next "8=" and uses
 * extractLength to read the declared body length. It checks that enough text has arrived, then
 * takes everything up to the SOH after the checksum field and removes it from the buffer. Whenever
 * a message is still incomplete, it returns false and leaves the data in place.
 */
using System;
using System.Text;
using System.Collections.Generic;
using System.Linq;

namespace QuickFix
{
    class Parser
    {
        StringBuilder m_buffer;

        public Parser()
        {
            m_buffer = new StringBuilder();
        }


        public Boolean extractLength(ref int length, ref int pos, string buffer)
        {
            if (buffer.Length == 0)
                return false;

            int lengthStart = buffer.IndexOf("\u00019=", 0);
            if (lengthStart == -1) 
                return false;

            lengthStart += 3;

            int lengthEnd = buffer.IndexOf('\x1', lengthStart);
            if (lengthEnd == -1)
                return false;

            string strLen = buffer.Substring(lengthStart, lengthEnd - lengthStart);
            try
            {
                length = IntConvertor.convert(strLen);
                if (length < 0)
                    throw new MessageParseError("extractLength");
            }
            catch (FieldConvertError)
            {
                throw new MessageParseError("extractLength");
            }
            pos = lengthEnd + 1;
            return true;
        }

        public Boolean readFixMessage(ref string str)
        {
            int pos = 0;
            if (m_buffer.Length < 2)
                return false;

            pos = m_buffer.ToString().IndexOf("8=");
            if (pos == -1)
                return false;

            m_buffer.Remove(0, pos);

            int length = 0;
            try
            {
                string local = m_buffer.ToString();
                if ( extractLength(ref length, ref pos, local ) )
                {
                    // pos is now where the body should end. If the buffer holds multi-byte
                    // characters, its UTF-8 byte count exceeds its character count. In that case,
                    // pos is reduced by that difference before the search
                    // for the checksum field.
                    pos += length;
                    int CountedBytes = System.Text.Encoding.UTF8.GetByteCount(m_buffer.ToString());
                    //resize position with encoding byte difference
                    // check for an incomplete message
                    if (CountedBytes > m_buffer.Length)
                    {
                        if (CountedBytes < pos) 
                        {
                            return false;
                        }
                        else
                        {

                            if (CountedBytes > m_buffer.Length)
                            {
                                int encFactor = CountedBytes - m_buffer.Length;
                                pos -= encFactor;
                            }
                        }
                    } 
                    else 
                    {
                        if (m_buffer.Length < pos)
                            return false;
                    }

                    // Searching from one character before the body end lets the match include the
                    // SOH that closes the last body field; the 4 skipped characters are that SOH
                    // and "10=".
                    pos = local.IndexOf("\u000110=", pos - 1);
                    if (pos == -1)
                        return false;

                    pos += 4;

                    pos = local.IndexOf('\x1', pos);
                    if (pos == -1)
                        return false;

                    ++pos;
                    str = local.Substring(0,pos);
                    m_buffer.Remove(0,pos);
                    return true;
                }
            }
            catch (MessageParseError e)
            {
                // When no positive length was read, the whole buffer is dropped before the error
                // is rethrown, so the next read does not stop on the same bad field.
                if( length > 0 )
                    m_buffer.Remove( 0, pos + length );
                else
                    m_buffer.Clear();
                throw e;
            }
            return false;
        }

        /// <summary>
        /// Appends at most len characters, capped at the string's length; len 10 with "abc" appends
        /// all 3.
        /// </summary>
        public void addToStream(string str, int len)
        {
            if (len > str.Length)
                m_buffer.Append(str,0,str.Length);
            else
                m_buffer.Append(str, 0, len);
        }

        public void addToStream(string str)
        {
            m_buffer.Append(str);
        }

    }
}
