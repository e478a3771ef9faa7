/*
 * Holds one protocol message as three ordered field maps: a header, the body (the class itself)
 * and a trailer. It converts between that form and the SOH-delimited wire string. setString walks
 * the string with extractField and routes each field by tag into the header, trailer or body,
 * recording the first tag found out of place. When a data dictionary is given, it calls setGroup
 * recursively to gather repeating groups, and validate then checks BodyLength and CheckSum.
 * toString writes fresh BodyLength and CheckSum values into the header and trailer before
 * serializing, so it changes the message. A static data dictionary, shared by all instances, only
 * supplies field names for toXML.
 */
using System;
using System.Collections.ObjectModel;
using System.Collections.Generic;
using System.Text;

namespace QuickFix
{
    public class Message : FieldMap
    {
        /// <summary>
        /// Built with a header-mode message_order, which the base map uses to order its fields.
        /// </summary>
        public class Header : FieldMap
        {
            public Header() : base(new message_order<int>(message_order<int>.cmp_mode.header)) {}
            public Header(Message msg) : base(msg) {}
            public Header(Header copy) : base(copy) {}
        }

        /// <summary>
        /// Built with a trailer-mode message_order, so trailer fields follow their own ordering
        /// rules.
        /// </summary>
        public class Trailer : FieldMap
        {
            public Trailer() : base(new message_order<int>(message_order<int>.cmp_mode.trailer)) {}
            public Trailer(Message msg) : base(msg) {}
            public Trailer(Trailer copy) : base(copy) {}
        }

        /// <summary>
        /// Becomes false once a header field follows body or trailer fields, or a body field
        /// follows the trailer; m_field then holds the first such tag, and both are read back
        /// through hasValidStructure.
        /// </summary>
        protected bool m_validStructure;
        protected int m_field;
        /// <summary>
        /// Static, so InitializeXML changes it for every Message; when it is null, toXML prints tag
        /// numbers without names.
        /// </summary>
        protected static DataDictionary s_dataDictionary;
        protected Header m_header;
        protected Trailer m_trailer;

        private enum field_type {
            header = 0,
            body = 1,
            trailer = 2
        };

        public Message() {
            m_header = new Header();
            m_trailer = new Trailer();
            m_validStructure = true;
        }

        public Message(string str, bool validate) {
            m_header = new Header();
            m_trailer = new Trailer();
            m_validStructure = true;

            setString(str, validate);
        }

        /// <summary>
        /// Parses with validation on and no dictionary, so repeating groups are not split out and
        /// every value ends at the first SOH.
        /// </summary>
        public Message(string str) {
            m_header = new Header();
            m_trailer = new Trailer();
            m_validStructure = true;

            setString(str, true);
        }

        /// <summary>
        /// With a dictionary, repeating groups are parsed into Group entries and data fields are
        /// sized by their length fields.
        /// </summary>
        public Message(string str, DataDictionary dataDictionary, bool validate) {
            m_header = new Header();
            m_trailer = new Trailer();
            m_validStructure = true;

            setString(str, validate, dataDictionary);
        }

        public Message(string str, DataDictionary dataDictionary) {
            m_header = new Header();
            m_trailer = new Trailer();
            m_validStructure = true;

            setString(str, true, dataDictionary);
        }

        /// <summary>
        /// The new message holds copies of the source's header, body and trailer fields and
        /// groups, so a later change to either message does not show in the other.
        /// </summary>
        public Message(Message copy) : base(copy) {
            m_header = new Header(copy.m_header);
            m_trailer = new Trailer(copy.m_trailer);
            m_validStructure = copy.m_validStructure;
            m_field = copy.m_field;
        }

        public Message(BeginString beginString) {
            m_header = new Header();
            m_trailer = new Trailer();
            m_validStructure = true;
            m_header.setField(beginString);
        }

        protected Message(BeginString beginString, MsgType msgType) {
            m_header = new Header();
            m_trailer = new Trailer();
            m_validStructure = true;
            m_header.setField(beginString);
            m_header.setField(msgType);
        }

        /// <summary>
        /// The required order of the first three fields; setString and setStringHeader compare the
        /// first three parsed tags against it.
        /// </summary>
        private static int[] headerOrder = { Tags.BeginString, Tags.BodyLength, Tags.MsgType };

        public void addGroup(Group group) {
            base.addGroup(group.field(), group);
        }

        void replaceGroup(int num, ref Group group) {
            replaceGroup(num, group.field(), group);
        }

        /// <summary>
        /// Clears the caller's group before filling it, so fields from an earlier call do not
        /// linger.
        /// </summary>
        public Group getGroup(int num, Group group) {
            group.clear();
            base.getGroup(num, group.field(), group);
            return group;
        }

        public new void getGroup(int num, int field, FieldMap group) {
            base.getGroup(num, field, group);
        }

        /// <summary>
        /// The cast throws if the stored map is not a Group instance.
        /// </summary>
        public new Group getGroup(int num, int field) {
            return (Group)base.getGroup(num, field);
        }

        void removeGroup(int num, Group group) {
            removeGroup(num, group.field());
        }

        void removeGroup(ref Group group) {
            removeGroup(group.field());
        }

        bool hasGroup(Group group) {
            return hasGroup(group.field());
        }

        bool hasGroup(int num, Group group) {
            return hasGroup(num, group.field());
        }

        // header accessor
        public Header getHeader() {
            return m_header;
        }

        // trailer accessor
        public Trailer getTrailer() {
            return m_trailer;
        }

        /// <summary>
        /// Returns the first out-of-place tag through the ref argument (0 if none was recorded)
        /// together with the structure flag.
        /// </summary>
        public bool hasValidStructure(ref int field) {
            field = m_field;
            return m_validStructure;
        }

        /// <summary>
        /// BodyLength is the sum of the lengths the header, body and trailer maps each report for
        /// the given begin-string, body-length and checksum tags.
        /// </summary>
        public int bodyLength(int beginStringField, int bodyLengthField, int checkSumField) {
            return m_header.calculateLength(beginStringField, bodyLengthField, checkSumField)
                + this.calculateLength(beginStringField, bodyLengthField, checkSumField)
                + m_trailer.calculateLength(beginStringField, bodyLengthField, checkSumField);
        }

        public int bodyLength() {
            int beginStringField = Tags.BeginString;
            int bodyLengthField = Tags.BodyLength;
            int checkSumField = Tags.CheckSum;
            return m_header.calculateLength(beginStringField, bodyLengthField, checkSumField)
                + this.calculateLength(beginStringField, bodyLengthField, checkSumField)
                + m_trailer.calculateLength(beginStringField, bodyLengthField, checkSumField);
        }

        /// <summary>
        /// The checksum is the sum of the three maps' totals reduced modulo 256; for totals of
        /// 1000, 2000 and 500, the sum 3500 gives 3500 - 13*256 = 172.
        /// </summary>
        private int checkSum(int checkSumField) {
            return (m_header.calculateTotal(checkSumField)
                + this.calculateTotal(checkSumField)
                + m_trailer.calculateTotal(checkSumField)) % 256;
        }

        private int checkSum() {
            int checkSumField = Tags.CheckSum;
            return (m_header.calculateTotal(checkSumField)
                + this.calculateTotal(checkSumField)
                + m_trailer.calculateTotal(checkSumField)) % 256;
        }

        // true if Msg type is of administrative type
        public Boolean isAdmin() {
            // Without a MsgType in the header, both isAdmin and isApp return false, so a message
            // can be neither.
            if (m_header.isSetField(Tags.MsgType)) {
                MsgType msgType = new MsgType();
                msgType.setString(m_header.getField(Tags.MsgType));
                return Message.isAdminMsgType(msgType);
            }
            return false;
        }

        public Boolean isApp() {
            if (m_header.isSetField(Tags.MsgType)) {
                MsgType msgType = new MsgType();
                msgType.setString(m_header.getField(Tags.MsgType));
                return !Message.isAdminMsgType(msgType);
            }
            return false;
        }

        // true if Message contains no fields at all
        public Boolean isEmpty() {
            return (m_header.isEmpty() && base.isEmpty() && m_trailer.isEmpty());
        }

        // reset and clear this message
        private void clear() {
            // Called at the start of setString and setStringHeader, so parsing always starts from
            // an empty header, body and trailer.
            m_field = 0;
            m_validStructure = true;
            m_header.clear();
            base.clear();
            m_trailer.clear();
        }

        // true if admin message type else false
        public static bool isAdminMsgType(MsgType msgType) {
            // Only single-character types can be admin, because the type's one character is looked
            // up in the fixed list; "A" returns true, while "AB" or "D" return false.
            if (msgType.getValue().Length == 1) {
                string MsgTypeAdmin = "0A12345";
                if (MsgTypeAdmin.IndexOf(msgType.getValue()[0]) != -1)
                    return true;
            }
            return false;
        }

        /// <summary>
        /// Applies the same rule to a plain string.
        /// </summary>
        public static bool isAdminMsgType(string msgType) {
            if (msgType.Length == 1) {
                string MsgTypeAdmin = "0A12345";
                if (MsgTypeAdmin.IndexOf(msgType[0]) != -1 )
                    return true;
            }
            return false;
        }
        // extract a field from a given string
        private FieldBase extractField(string str, ref int pos, DataDictionary pDD) {
            return extractField(str, ref pos, pDD, null);
        }

        private FieldBase extractField(string str, ref int pos) {
            return extractField(str, ref pos, null, null);
        }

        /// <summary>
        /// Reads one tag=value field starting at pos and advances pos past the SOH that ends it. A
        /// missing '=', a non-numeric tag or a missing SOH throws InvalidMessage. A dictionary data
        /// field may itself contain SOH, so its end is taken from the companion length field,
        /// looked up first in the group being parsed and then in this message's body. If neither
        /// holds that field, the value ends at the next SOH as usual.
        /// </summary>
        private FieldBase extractField(string str, ref int pos, DataDictionary pDD, Group pGroup) {
            int equalSign = str.IndexOf('=', pos);
            if (equalSign == -1)
                throw new InvalidMessage("Equal sign not found in field");
            int tag;
            string strTag = str.Substring(pos, equalSign - pos);
            try {
                tag = System.Convert.ToInt32(strTag);
            } catch (Exception) {
                throw new InvalidMessage("Missing fields in message");
            }
            int soh = str.IndexOf('\x1', equalSign + 1);
            if (soh == -1)
                throw new InvalidMessage("SOH not found at end of field");
            if ((pDD != null) && (pDD.isDataField(tag))) {
                int checkLenTag = tag - 1;
                // special case for signature - it's the one data field that doesn't follow this rule
                if (tag == Tags.Signature) {
                    checkLenTag = Tags.SignatureLength;
                }
                if (pGroup != null && pGroup.isSetField(checkLenTag)) {
                    string len = pGroup.getField(checkLenTag);
                    soh = dataFieldEnd(str, equalSign, len);
                } else if (isSetField(checkLenTag)) {
                    string len = getField(checkLenTag);
                    soh = dataFieldEnd(str, equalSign, len);
                }
            }

            pos = soh + 1;
            return new FieldBase(tag, str.Substring(equalSign + 1, (soh) - (equalSign + 1)));
        }

        // end position of a data field whose length is given by its length field
        private static int dataFieldEnd(string str, int limit, string len) {
            // Rejects a length that is not an integer, is negative or would run past the end of
            // str. Example: with '=' at index 10 in a 20-character string, at most 9 characters
            // fit, and a length of 4 returns 15, the index just after the value.
            int length;
            if (!int.TryParse(len, out length) || length < 0 || length > str.Length - (limit + 1))
                throw new InvalidMessage("Invalid data field length");
            return limit + 1 + length;
        }

        // extract just the MsgType from a raw message string
        public MsgType identifyType(string message) {
            const string messagetype = "\u000135=";
            int typestart = message.IndexOf(messagetype);
            if (typestart == -1)
                throw new MessageParseError(message);
            //skip matched fields
            typestart += 4;
            int end = message.IndexOf('\x1',typestart);
            if (end == -1)
                throw new MessageParseError(message);
            string type = message.Substring(typestart,end - typestart);
            return new MsgType(type);
        }

        /// <summary>
        /// Loads a dictionary from the given path and makes it the shared s_dataDictionary; on
        /// ConfigError the previous dictionary stays in place and false is returned.
        /// </summary>
        private Boolean InitializeXML(string url) {
            try {
                DataDictionary pDD = new DataDictionary(url);
                s_dataDictionary = pDD;
                return true;
            } catch (ConfigError) {
                return false;
            }
        }


        // Re-inverts a inverted message (so it can be sent again)
        public void reverseRoute(Header header) {

            // Turns this message's routing into the reply direction of the given header. Its
            // SenderCompID becomes our TargetCompID and the other way round, and the OnBehalfOf
            // and DeliverTo CompID and SubID values are swapped the same way. Each of our fields
            // is removed first, so a field that is missing or empty in the given header ends up
            // absent here rather than keeping an old value.
            BeginString beginString = new BeginString();
            SenderCompID senderCompID = new SenderCompID();
            TargetCompID targetCompID = new TargetCompID();

            m_header.removeField(beginString.getField());
            m_header.removeField(senderCompID.getField());
            m_header.removeField(targetCompID.getField());

            if (header.isSetField(beginString)) {
                header.getField(beginString);
                if (beginString.getValue().Length > 0) {
                    m_header.setField(beginString);
                }


                // Location IDs are only removed and swapped when the given header has a
                // BeginString. They are only swapped when that value sorts at or after
                // Values.BeginString_FIX41 in a string comparison.
                OnBehalfOfLocationID onBehalfOfLocationID = new OnBehalfOfLocationID();
                DeliverToLocationID deliverToLocationID = new DeliverToLocationID();

                m_header.removeField(onBehalfOfLocationID.getField());
                m_header.removeField(deliverToLocationID.getField());

                string begBound = Values.BeginString_FIX41;
                if (beginString.getString().CompareTo(begBound) >= 0) {
                    if (header.isSetField(onBehalfOfLocationID)) {
                        header.getField(onBehalfOfLocationID);
                        if (onBehalfOfLocationID.getValue().Length > 0) {
                            m_header.setField(new DeliverToLocationID(onBehalfOfLocationID.getString()));
                        }
              
                    }

                    if (header.isSetField(deliverToLocationID)) {
                        header.getField(deliverToLocationID);
                        if (deliverToLocationID.getValue().Length > 0) {
                            m_header.setField(new OnBehalfOfLocationID(deliverToLocationID.getString()));
                        }
                    }
                }
            }

            if (header.isSetField(senderCompID)) {
                header.getField(senderCompID);
                if (senderCompID.getValue().Length > 0) {
                    m_header.setField(new TargetCompID(senderCompID.getString()));
                }
            }
            if (header.isSetField(targetCompID)) {
                header.getField(targetCompID);
                if (targetCompID.getValue().Length > 0) {
                    m_header.setField(new SenderCompID(targetCompID.getString()));
                }
            }

            OnBehalfOfCompID onBehalfOfCompID = new OnBehalfOfCompID();
            OnBehalfOfSubID onBehalfOfSubID = new OnBehalfOfSubID();
            DeliverToCompID deliverToCompID = new DeliverToCompID();
            DeliverToSubID deliverToSubID = new DeliverToSubID();

            m_header.removeField(onBehalfOfCompID.getField());
            m_header.removeField(onBehalfOfSubID.getField());
            m_header.removeField(deliverToCompID.getField());
            m_header.removeField(deliverToSubID.getField());


            if (header.isSetField(onBehalfOfCompID)) {
                header.getField(onBehalfOfCompID);
                if (onBehalfOfCompID.getValue().Length > 0) {
                    m_header.setField(new DeliverToCompID(onBehalfOfCompID.getString()));
                }
            }

            if (header.isSetField(onBehalfOfSubID)) {
                header.getField(onBehalfOfSubID);
                if (onBehalfOfSubID.getValue().Length > 0) {
                    m_header.setField(new DeliverToSubID(onBehalfOfSubID.getString()));
                }
            }
            if (header.isSetField(deliverToCompID)) {
                header.getField(deliverToCompID);
                if (deliverToCompID.getValue().Length > 0) {
                    m_header.setField(new OnBehalfOfCompID(deliverToCompID.getString()));
                }
            }
            if (header.isSetField(deliverToSubID)) {
                header.getField(deliverToSubID);
                if (deliverToSubID.getValue().Length > 0) {
                    m_header.setField(new OnBehalfOfSubID(deliverToSubID.getString()));
                }
            }
        }

        // convert message to string
        public string toString(int beginStringField, int bodyLengthField, int checkSumField) {
            string str = "";
            return toString(ref str, beginStringField, bodyLengthField, checkSumField);
        }

        public string toString() {
            return toString(Tags.BeginString, Tags.BodyLength, Tags.CheckSum);
        }

        public string toString(ref string str, int beginStringField, int bodyLengthField, int checkSumField) {
            // BodyLength is written into the header before the checksum is computed, so the
            // checksum is taken over the header as it will be sent.
            int bodyLength = this.bodyLength(beginStringField, bodyLengthField, checkSumField);
            m_header.setField(new IntField(bodyLengthField, bodyLength));
            m_trailer.setField(new CheckSumField(checkSumField, this.checkSum(checkSumField)));

            // Header, body and trailer are appended to one builder in that order; the string
            // returned by the trailer call becomes the result and is also stored in str.
            StringBuilder sb = new StringBuilder();
            m_header.calculateString(sb, true);
            this.calculateString(sb, false);
            str = m_trailer.calculateString(sb, false);
            return str;
        }

        public string toString(ref string str) {
            return toString(ref str, Tags.BeginString, Tags.BodyLength, Tags.CheckSum);
        }

        public string toXML() {
            string str = "";
            return toXML(ref str);
        }

        public string toXML(ref string str) {
            StringBuilder sb = new StringBuilder();
            sb.Append("<message>");
            sb.AppendLine("  <header>");
            sb.Append(toXMLFields(this.getHeader(), 4));
            sb.AppendLine("  </header>");
            sb.AppendLine("  <body>");
            sb.Append(toXMLFields(this, 4));
            sb.AppendLine("  </body>");
            sb.AppendLine("  <trailer>");
            sb.Append(toXMLFields(this.getTrailer(), 4));
            sb.AppendLine("  </trailer>");
            sb.Append("</message>");
            str = sb.ToString();
            return str;
        }

        /// <summary>
        /// Writes every plain field of the map as a field element holding its number and its value
        /// inside CDATA, adding the name and enum label when s_dataDictionary is loaded and knows
        /// them. It then writes each repeating-group entry as a nested group element by calling
        /// itself on that entry. The same fieldName variable receives both the name and the enum
        /// label, so each lookup overwrites the previous one.
        /// </summary>
        public string toXMLFields(FieldMap fields, int space) {
            StringBuilder sb = new StringBuilder();
            string fieldName = "";
            foreach (KeyValuePair<int, FieldBase> i in fields.FieldsDictionary) {
                int tag = i.Key;
                string value = i.Value.getString();
                sb.AppendLine("  <field ");
                if (s_dataDictionary != null && s_dataDictionary.getFieldName(tag, ref fieldName)) {
                    sb.Append("name=\"" + fieldName + "\" ");
                }
                sb.Append("number=\"" + tag.ToString() + "\"");
                if (s_dataDictionary != null && s_dataDictionary.getValueName(tag, value, ref fieldName)) {
                    sb.Append(" enum=\"" + fieldName + "\" ");
                }
                sb.Append(">");
                sb.Append("<![CDATA[" + value + "]]>");
                sb.AppendLine("</field>");
            }
            foreach (KeyValuePair<int, Collection<FieldMap>> i in fields.GroupsDictionary) {
                Collection<FieldMap> groups = i.Value;
                foreach (FieldMap f in groups) {
                    sb.AppendLine("   <group>");
                    sb.Append(toXMLFields(f, space + 2));
                    sb.AppendLine("   </group>");
                }
            }
            return sb.ToString();
        }

        // set message from string
        public void setString(string str, bool doValidation, DataDictionary pDataDictionary) {
            this.clear();
            int pos = 0;
            // Counts the first three fields whether or not they match; with validation off, a
            // wrong order is simply accepted.
            int headerOrderIndex = 0;
            string msgType = "";
            field_type curr = field_type.header;
            while (pos < str.Length) {
                FieldBase field = extractField(str, ref pos, pDataDictionary);
                if (headerOrderIndex < 3) {
                    if (headerOrder[headerOrderIndex++] != field.getField()) {
                        if (doValidation)
                            throw new InvalidMessage("Header fields out of order");
                    }
                }
                // A header field met after body or trailer fields still goes into the header, but
                // the message is marked structurally invalid and only the first such tag is kept
                // in m_field; curr is not moved back to header.
                if (Message.isHeaderField(field, pDataDictionary)) {
                    if (curr != field_type.header) {
                        if (m_field == 0) m_field = field.getField();
                        m_validStructure = false;
                    }
                    // The MsgType is captured so that body fields can look up their repeating
                    // groups under that message type in the dictionary.
                    if (field.getField() == Tags.MsgType)
                        msgType = field.getString();
                    m_header.setField(field, false);
                    if (pDataDictionary != null)
                        setGroup("_header_", field, str, ref pos, getHeader(), pDataDictionary);
                } else if (Message.isTrailerField(field, pDataDictionary)) {
                    // Once a trailer field has been seen, any later body field marks the structure
                    // invalid.
                    curr = field_type.trailer;
                    m_trailer.setField(field, false);
                    if (pDataDictionary != null)
                        setGroup("_trailer_", field, str, ref pos, getTrailer(), pDataDictionary);
                } else {
                    if (curr == field_type.trailer) {
                        if (m_field == 0)
                            m_field = field.getField();
                        m_validStructure = false;
                    }
                    curr = field_type.body;
                    this.setField(field, false);
                    if (pDataDictionary != null)
                        setGroup(msgType, field, str, ref pos, this, pDataDictionary);
                }
            }

            // Runs only after the whole string is parsed and compares the received BodyLength and
            // CheckSum with values recomputed from the parsed fields.
            if (doValidation) {
                this.validate();
            }
        }

        public void setString(string str, bool doValidation) {
            setString(str, doValidation, null);
        }

        public void setString(string str) {
            setString(str, true, null);
        }

        /// <summary>
        /// Consumes the entries of a repeating group that follows the count field 'field', if the
        /// dictionary defines a group for that tag under msg. Each entry starts at the delimiter
        /// tag, or, for the first entry, at any tag of the group, and each new start closes the
        /// previous entry into map. The first tag the group dictionary does not know closes the
        /// last entry, rewinds pos to that field and returns, so the caller reads it again. Every
        /// field is passed back in recursively, so a nested group lands under the entry that holds
        /// its count field.
        /// </summary>
        void setGroup(string msg, FieldBase field, string str, ref int pos, FieldMap map, DataDictionary dataDictionary) {
            int fieldNum = field.getField();
            int delim = 0;
            DataDictionary pGrpDataDictionary = null;

            if (!dataDictionary.getGroup(msg, fieldNum, ref delim, ref pGrpDataDictionary))
                return;

            Group pGrp = null;

            // Example with count tag N, delimiter D and member M: the input D=a, M=b, D=c, M=d,
            // X=e gives a first entry {D=a, M=b}, closed when the second D arrives, and a second
            // entry {D=c, M=d}, closed at X, with pos left at the start of X=e.
            while (pos < str.Length) {
                int offset = pos;
                // pGrp is passed so that a data field inside the entry can take its length from
                // the entry's own length field.
                FieldBase grpBase = extractField(str, ref pos, dataDictionary, pGrp);

                if ((grpBase.getField() == delim) || (pGrp == null && pGrpDataDictionary.isField(grpBase.getField()))) {
                    if (pGrp != null) {
                        map.addGroup(fieldNum, pGrp, false);
                        pGrp = null;
                    }
                    pGrp = new Group(grpBase.getField(), delim, pGrpDataDictionary.getOrderedFields());
                } else if (pGrpDataDictionary.isField(grpBase.getField()) == false) {
                    if (pGrp != null) {
                        map.addGroup(fieldNum, pGrp, false);
                        pGrp = null;
                    }
                    pos = offset;
                    return;
                }

                if (pGrp == null)
                    return;

                pGrp.setField(grpBase, false);

                setGroup(msg, grpBase, str, ref pos, pGrp, pGrpDataDictionary);
            }
        }

        // set message header from string
        public Boolean setStringHeader(string str) {
            // Reads only the leading header fields, without a dictionary. It returns false as soon
            // as one of the first three tags is out of order, and returns true at the first
            // non-header field, which is read but not stored.
            clear();
            int pos = 0;
            int headerOrderIndex = 0;
            
            while (pos < str.Length) {
                FieldBase field = extractField(str, ref pos);

                if (headerOrderIndex < 3) {
                    if (headerOrder[headerOrderIndex++] != field.getField() ) {
                        return false;
                    }
                }

                if (!Message.isHeaderField(field)) break;

                getHeader().setField(field, false);
            }
            return true;
        }

        /// <summary>
        /// A fixed list of standard header tags; the FieldBase overloads consult the dictionary
        /// only for tags not listed here.
        /// </summary>
        public static Boolean isHeaderField(int field) {
            switch (field)  {
            case Tags.BeginString:
            case Tags.BodyLength:
            case Tags.MsgType:
            case Tags.SenderCompID:
            case Tags.TargetCompID:
            case Tags.OnBehalfOfCompID:
            case Tags.DeliverToCompID:
            case Tags.SecureDataLen:
            case Tags.MsgSeqNum:
            case Tags.SenderSubID:
            case Tags.SenderLocationID:
            case Tags.TargetSubID:
            case Tags.TargetLocationID:
            case Tags.OnBehalfOfSubID:
            case Tags.OnBehalfOfLocationID:
            case Tags.DeliverToSubID:
            case Tags.DeliverToLocationID:
            case Tags.PossDupFlag:
            case Tags.PossResend:
            case Tags.SendingTime:
            case Tags.OrigSendingTime:
            case Tags.XmlDataLen:
            case Tags.XmlData:
            case Tags.MessageEncoding:
            case Tags.LastMsgSeqNumProcessed:
            case Tags.OnBehalfOfSendingTime:
                return true;
            }
            return false;
        }

        public static Boolean isHeaderField(FieldBase field, DataDictionary pD) {
            if (isHeaderField(field.getField()))
                return true;
            if (pD != null && pD.isHeaderField(field.getField()))
                return true;
            return false;
        }

        public static Boolean isHeaderField(FieldBase field) {
            return isHeaderField(field, null);
        }

        /// <summary>
        /// Fixed trailer tags; any other tag counts as trailer only if the given dictionary says
        /// so.
        /// </summary>
        public static Boolean isTrailerField(int field) {
            switch (field) {
            case Tags.SignatureLength:
            case Tags.Signature:
            case Tags.CheckSum:
                return true;
            }
            return false;
        }

        public static Boolean isTrailerField(FieldBase field, DataDictionary pD) {
            if (isTrailerField(field.getField()))
                return true;
            if (pD != null && pD.isTrailerField(field.getField()))
                return true;
            return false;
        }

        public Boolean isTrailerField(FieldBase field) {
            return isTrailerField(field, null);
        }
        // form a SessionID from the message
        public SessionID getSessionID(string qualifier) {
            // Builds the ID from the header's BeginString, SenderCompID and TargetCompID plus the
            // qualifier, reading each with getField, so all three are expected in the header.
            BeginString beginString = new BeginString();
            SenderCompID senderCompID = new SenderCompID();
            TargetCompID targetCompID = new TargetCompID();
            getHeader().getField(beginString);
            getHeader().getField(senderCompID);
            getHeader().getField(targetCompID);
            return new SessionID(beginString, senderCompID, targetCompID, qualifier);
        }

        public SessionID getSessionID() {
            return getSessionID(string.Empty);
        }


        /// <summary>
        /// Writes the session's three identifying fields into the header, the inverse of
        /// getSessionID.
        /// </summary>
        public void setSessionID(SessionID sessionID) {
            getHeader().setField(sessionID.getBeginString());
            getHeader().setField(sessionID.getSenderCompID());
            getHeader().setField(sessionID.getTargetCompID());
        }
        
        // Validate body length and checksum
        public void validate() {
            // A missing BodyLength or CheckSum surfaces as FieldNotFound and is rethrown as
            // InvalidMessage. Only the standard tags are used in the recomputation, whatever tags
            // were passed to toString.
            try {
                BodyLength field = new BodyLength();
                m_header.getField(field);
                if (field.getValue() != this.bodyLength())
                    throw new InvalidMessage(string.Format("Expected BodyLength={0}, Recieved BodyLength={1}", bodyLength(), field.getValue()));
                CheckSum checkSum = new CheckSum();
                m_trailer.getField(checkSum);
                if (System.Convert.ToInt64(checkSum.getValue()) != this.checkSum())
                    throw new InvalidMessage(string.Format("Expected CheckSum={0}, Recieved CheckSum={1}", this.checkSum(), checkSum.getValue()));
            } catch (FieldNotFound) {
                throw new InvalidMessage("BodyLength or CheckSum missing");
            }
        }

        /// <summary>
        /// Reads a body field of this message as text; a missing tag fails the way getField does.
        /// </summary>
        public string getString(int field) {
            StringField f = new StringField(field);
            f.setValue(getField(f.getField()));
            return f.getValue();
        }

        private void mapSetField(StringField field, FieldMap map) {
            mapSetString(field.getField(), field.getValue(), map);
        }

        private void mapSetString(int field, string value, FieldMap map) {
            map.setField(new StringField(field, value));
        }

        /// <summary>
        /// Any exception from the map's getField is rethrown as FieldNotFound carrying the tag, so
        /// callers need to catch only that type.
        /// </summary>
        private StringField mapGetField(StringField field, FieldMap map) {
            try {
                field.setValue(map.getField(field.getField()));
            } catch (Exception e) {
                throw new FieldNotFound(field.getField(), e.Message);
            }
            return field;
        }

        private string mapGetString(int field, FieldMap map) {
            StringField f = new StringField(field);
            return mapGetField(f, map).getValue();
        }
    }
}
