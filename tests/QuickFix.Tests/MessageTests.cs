/*
 * A message's parse and serialise round trip against the data dictionary that ships with the
 * engine.
 */
using NUnit.Framework;

namespace QuickFix.Tests
{
    /// <summary>
    /// Each test frames the same SecurityList text and parses it against the FIX 4.4 dictionary
    /// file that sits next to the test binaries.
    /// </summary>
    [TestFixture]
    public class MessageTests
    {
        /// <summary>
        /// Frames a header and body with BodyLength and CheckSum computed here, independently of
        /// the engine.
        /// </summary>
        static string Frame(string body)
        {
            // '|' stands in for SOH so the body stays readable; the swap happens before measuring,
            // so BodyLength counts each SOH as one character.
            body = body.Replace('|', '\x01');
            // BodyLength covers only the body, from 35= up to the SOH just before 10=, and so
            // leaves out the 8= and 9= fields themselves.
            string text = "8=FIX.4.4\x01" + "9=" + body.Length + "\x01" + body;
            int sum = 0;
            // CheckSum is the sum of every character up to and including the SOH before 10=, mod
            // 256, padded to three digits; a sum of 1234 gives 1234 % 256 = 210, written "210".
            foreach (char c in text)
                sum += c;
            return text + "10=" + (sum % 256).ToString("000") + "\x01";
        }

        /// <summary>
        /// NoRelatedSym (146) has two entries: EUR/USD with two NoInstrAttrib pairs (16/10, 2/5)
        /// and USD/JPY with one (2/3); 320, 322 and 560 follow outside the groups.
        /// </summary>
        const string SecurityList = "35=y|34=7|49=SERVER|52=20240102-03:04:05.678|56=CLIENT|" +
            "146=2|55=EUR/USD|870=2|871=16|872=10|871=2|872=5|55=USD/JPY|870=1|871=2|872=3|320=R1|322=S1|560=0|";

        [Test]
        public void ParsesNestedGroupsAndSerialisesTheSameText()
        {
            DataDictionary dictionary = new DataDictionary(Setup.DataDictionaryPath);
            string text = Frame(SecurityList);
            Message message = new Message(text, dictionary);

            Assert.AreEqual("y", message.getHeader().getField(Tags.MsgType));
            // Symbol (55) only appears inside NoRelatedSym entries, so a parse driven by the
            // dictionary must not also place it at the top level.
            Assert.IsFalse(message.isSetField(Symbol.FIELD), "group members stay in their group");
            QuickFix44.SecurityList.NoRelatedSym symbol = new QuickFix44.SecurityList.NoRelatedSym();
            // Group indexes start at 1, so index 2 is the USD/JPY entry.
            message.getGroup(2, symbol);
            Assert.AreEqual("USD/JPY", symbol.getField(Symbol.FIELD));
            QuickFix44.SecurityList.NoRelatedSym.NoInstrAttrib attribute = new QuickFix44.SecurityList.NoRelatedSym.NoInstrAttrib();
            message.getGroup(1, symbol);
            // The second NoInstrAttrib of the EUR/USD entry is 871=2|872=5, so the expected value
            // is 5.
            symbol.getGroup(2, attribute);
            Assert.AreEqual(5, attribute.getInt(InstrAttribValue.FIELD));
            Assert.AreEqual("S1", message.getField(322));

            // The serialised text only equals the input if the parser keeps field order and group
            // nesting exactly as received.
            Assert.AreEqual(text, message.toString());
        }

        [Test]
        public void RejectsAWrongBodyLengthOrCheckSum()
        {
            DataDictionary dictionary = new DataDictionary(Setup.DataDictionaryPath);
            string text = Frame(SecurityList);
            // The CheckSum value is the three digits before the final SOH, which is why it starts
            // at Length - 4.
            int checkSum = int.Parse(text.Substring(text.Length - 4, 3));
            // Adding 1 mod 256 always changes the value and keeps it three digits long; 255
            // becomes "000".
            string badCheckSum = text.Substring(0, text.Length - 4) + ((checkSum + 1) % 256).ToString("000") + "\x01";
            Assert.Throws<InvalidMessage>(() => new Message(badCheckSum, dictionary));
            // No body tag begins with 9, so this changes only BodyLength, putting a 1 in front of
            // its value; 120 would become 1120.
            string badLength = text.Replace("\x01" + "9=", "\x01" + "9=1");
            Assert.Throws<InvalidMessage>(() => new Message(badLength, dictionary));
        }

        [Test]
        public void ACopyHoldsTheBodyAndAHeaderOfItsOwn()
        {
            string text = Frame(SecurityList);
            Message message = new Message(text, new DataDictionary(Setup.DataDictionaryPath));
            Message copy = new Message(message);

            Assert.AreEqual(text, copy.toString());
            // Changing the copy's header must leave the original's text unchanged, which shows the
            // two messages share no header.
            copy.getHeader().setField(Tags.MsgSeqNum, "8");
            Assert.AreEqual(text, message.toString());
        }
    }
}
