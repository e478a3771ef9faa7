/*
 * Initiators and acceptors of this part talking to each other, or to a TLS listener the test
 * makes, on 127.0.0.1.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Net.Security;
using System.Net.Sockets;
using System.Security.Authentication;
using System.Security.Cryptography.X509Certificates;
using System.Text;
using System.Threading;
using NUnit.Framework;

namespace QuickFix.Tests
{
    [TestFixture]
    public class ConnectionTests
    {
        /// <summary>
        /// A market data request with two entry types and one symbol, built as the client builds it.
        /// </summary>
        static Message MarketDataRequest()
        {
            // MsgType V is a FIX market data request. The symbol sits in a NoRelatedSym group,
            // here the one declared under News, and each entry type gets its own NoMDEntryTypes
            // entry, which gives a count of 2.
            Message message = new Message();
            message.getHeader().setField(new MsgType("V"));
            QuickFix44.News.NoRelatedSym symbol = new QuickFix44.News.NoRelatedSym();
            symbol.set(new Symbol("EUR/USD"));
            message.addGroup(symbol);
            message.setField(new MDReqID("EUR1USD"));
            message.setField(new SubscriptionRequestType(SubscriptionRequestType.SNAPSHOT_PLUS_UPDATES));
            message.setField(new MarketDepth(1));
            // In FIX, BID is '0' and OFFER is '1', so the receiver's second entry-type group is
            // expected to carry "1".
            foreach (char type in new[] { MDEntryType.BID, MDEntryType.OFFER })
            {
                QuickFix44.MarketDataRequest.NoMDEntryTypes entry = new QuickFix44.MarketDataRequest.NoMDEntryTypes();
                entry.set(new MDEntryType(type));
                message.addGroup(entry);
            }
            return message;
        }

        /// <summary>
        /// Used by both socket flavours. It starts the acceptor before the initiator so the first
        /// connect finds the port listening, and waits for one logon on each side. It then sends
        /// one request through the client session, checks the groups as the server decoded them,
        /// and logs out from the client side.
        /// </summary>
        static void LogOnExchangeAndLogOut(Initiator initiator, Recorder client, Acceptor acceptor, Recorder server)
        {
            acceptor.start();
            initiator.start();
            try
            {
                Recorder.WaitFor(() => client.Logons == 1 && server.Logons == 1, "logon");
                Assert.IsTrue(Session.sendToTarget(MarketDataRequest(), Setup.ClientID));
                Recorder.WaitFor(() => server.App.Count == 1, "the request");

                Message received = server.App[0];
                // Groups are numbered from 1 within each repeating group, so this is the only
                // symbol, and group 2 of the entry types is the offer.
                Assert.AreEqual("EUR/USD", received.getGroup(1, new QuickFix44.News.NoRelatedSym()).getField(Symbol.FIELD));
                Assert.AreEqual(2, received.getInt(NoMDEntryTypes.FIELD));
                Assert.AreEqual("1", received.getGroup(2, new QuickFix44.MarketDataRequest.NoMDEntryTypes()).getField(MDEntryType.FIELD));

                // Stopping the initiator logs it out, and each side must record one logout and
                // have sent an admin message of type 5 (Logout).
                initiator.stop();
                Recorder.WaitFor(() => client.Logouts.Count == 1 && server.Logouts.Count == 1, "logout");
                CollectionAssert.Contains(client.AdminSent, "5");
                CollectionAssert.Contains(server.AdminSent, "5");
            }
            finally
            {
                // The stop is repeated here so that a failed assertion or a timeout still shuts
                // down both ends before the next test.
                initiator.stop();
                acceptor.stop();
            }
        }

        [Test]
        public void ThreadedInitiatorAndAcceptorLogOnExchangeAGroupAndLogOut()
        {
            // Each test takes its own free port, and both sides' settings get that same port, so
            // tests don't meet each other's listeners.
            int port = Setup.FreePort();
            Recorder client = new Recorder(), server = new Recorder();
            LogOnExchangeAndLogOut(
                new ThreadedSocketInitiator(client, new MemoryStoreFactory(), Setup.Settings(true, port), null, new DefaultMessageFactory()), client,
                new ThreadedSocketAcceptor(server, new MemoryStoreFactory(), Setup.Settings(false, port)), server);
        }

        [Test]
        public void SelectBasedInitiatorAndAcceptorLogOnExchangeAGroupAndLogOut()
        {
            int port = Setup.FreePort();
            Recorder client = new Recorder(), server = new Recorder();
            LogOnExchangeAndLogOut(
                new SocketInitiator(client, new MemoryStoreFactory(), Setup.Settings(true, port)), client,
                new SocketAcceptor(server, new MemoryStoreFactory(), Setup.Settings(false, port)), server);
        }

        [Test]
        public void MessagesLostInAGapAreResentAndTheQueuedOneFollows()
        {
            int port = Setup.FreePort();
            Recorder client = new Recorder(), server = new Recorder();
            // This factory keeps the store it creates, so the test can reach the client's sequence
            // numbers.
            KeepingStoreFactory clientStores = new KeepingStoreFactory();
            Initiator initiator = new ThreadedSocketInitiator(client, clientStores, Setup.Settings(true, port));
            Acceptor acceptor = new ThreadedSocketAcceptor(server, new MemoryStoreFactory(), Setup.Settings(false, port));
            acceptor.start();
            initiator.start();
            try
            {
                Recorder.WaitFor(() => client.Logons == 1 && server.Logons == 1, "logon");
                Session.sendToTarget(News("first"), Setup.ServerID);
                Recorder.WaitFor(() => client.App.Count == 1, "the first message");

                // The client forgets that it had the first message, so the second one arrives
                // ahead of the number it expects.
                clientStores.Store.setNextTargetMsgSeqNum(clientStores.Store.getNextTargetMsgSeqNum() - 1);
                // Logon was sequence 1 and the first news 2, so after the rewind the client
                // expects 2 while this news comes as 3. The client sends a resend request (admin
                // type 2) and queues 3, the server resends 2 with PossDupFlag Y, and 3 is then
                // taken from the queue.
                Session.sendToTarget(News("second"), Setup.ServerID);
                Recorder.WaitFor(() => client.App.Count == 3, "the resent and the queued message");
                // This gives a wrongly delivered fourth message time to show up in the count
                // below.
                Thread.Sleep(300);

                CollectionAssert.Contains(client.AdminSent, "2");
                Assert.AreEqual(3, client.App.Count, "the resent copy of the second message is dropped");
                Assert.AreEqual("first", client.App[1].getField(Tags.Text));
                Assert.AreEqual("Y", client.App[1].getHeader().getField(Tags.PossDupFlag));
                Assert.AreEqual("second", client.App[2].getField(Tags.Text));
                Assert.IsFalse(client.App[2].getHeader().isSetField(Tags.PossDupFlag));
                Assert.IsTrue(initiator.isLoggedOn());
            }
            finally
            {
                initiator.stop();
                acceptor.stop();
            }
        }

        [Test]
        public void AGlobalLogNotCreatedTakesMessagesAndEventsAndWritesNothing()
        {
            // A fresh name under the temp folder; the log must take all three calls below without
            // creating it.
            string path = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"));
            Log log = new FileLogFactory(path).create(false);
            log.onIncoming("8=FIX.4.4");
            log.onOutgoing("8=FIX.4.4");
            log.onEvent("Created session");
            Assert.IsFalse(Directory.Exists(path));
        }

        /// <summary>
        /// A FIX News message (MsgType B) that carries the text both in tag 148 and in Text; the
        /// tests read the Text field.
        /// </summary>
        static Message News(string text)
        {
            Message message = new Message();
            message.getHeader().setField(new MsgType("B"));
            message.setField(148, text);
            message.setField(new Text(text));
            return message;
        }

        [Test]
        public void ReconnectBacksOffAndReportsTheLimit()
        {
            // Nothing listens on this free port, so every connection attempt fails.
            Recorder client = new Recorder();
            ThreadedSocketInitiator initiator = new ThreadedSocketInitiator(client, new MemoryStoreFactory(),
                Setup.Settings(true, Setup.FreePort()), null, new DefaultMessageFactory());
            List<DateTime> attempts = new List<DateTime>();
            initiator.start();
            try
            {
                initiator.setReconnectInterval(1, false);
                int seen = 0;
                // The loop polls every 100 ms for up to 100 s. Each newly recorded failure is
                // stamped with the time it was seen, and the loop stops once the initiator gives
                // up and reports a logout.
                for (int i = 0; i < 1000 && client.Logouts.Count == 0; i++)
                {
                    Thread.Sleep(100);
                    // Read under a lock on the recorder while the initiator's thread adds
                    // failures.
                    lock (client)
                        for (; seen < client.ConnectFailed.Count; seen++)
                            attempts.Add(DateTime.UtcNow);
                }
            }
            finally
            {
                initiator.stop();
            }

            Assert.AreEqual(1, client.Logouts.Count);
            StringAssert.Contains("LEC4", client.Logouts[0].getSessionQualifier());
            // 26 attempts after the interval was changed, and maybe one made before.
            Assert.That(attempts.Count, Is.InRange(26, 27));
            // Stamps come from 100 ms polls, so a gap over 8 s can only come from the 10 s
            // back-off and not from the 1 s interval.
            int longGaps = 0;
            for (int i = 1; i < attempts.Count; i++)
                if ((attempts[i] - attempts[i - 1]).TotalSeconds > 8)
                    longGaps++;
            Assert.AreEqual(5, longGaps, "five attempts wait the 10 s back-off");
        }

        const string LoopbackCertificateHash = "b65f68d9";

        [Test]
        public void SslInitiatorLogsOnThroughTls()
        {
            X509Certificate2 certificate = new X509Certificate2(Path.Combine(TestContext.CurrentContext.TestDirectory, "loopback.pfx"), "");
            // Mono's TLS checks the chain against the user's trusted roots in this folder, one
            // PEM file per subject hash (the OpenSSL hash of this certificate's own subject, which
            // no other certificate shares).
            string trusted = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), ".mono", "new-certs", "Trust");
            // The file is named by subject hash plus ".0" and is deleted in the finally block
            // below.
            string trustFile = Path.Combine(trusted, LoopbackCertificateHash + ".0");
            Directory.CreateDirectory(trusted);
            // PEM is the Base64 of the certificate's DER bytes between BEGIN and END lines, and
            // InsertLineBreaks wraps it at 76 characters.
            File.WriteAllText(trustFile, "-----BEGIN CERTIFICATE-----\n" +
                Convert.ToBase64String(certificate.RawData, Base64FormattingOptions.InsertLineBreaks) + "\n-----END CERTIFICATE-----\n");

            // Port 0 lets the system pick a free port, which is read back from LocalEndpoint.
            TcpListener listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            int port = ((IPEndPoint)listener.LocalEndpoint).Port;
            string logon = null;
            // Serves connections until the listener stops; a failed handshake or a dropped
            // connection only ends that connection, and the initiator tries again.
            Thread server = new Thread(() =>
            {
                for (;;)
                {
                    TcpClient connection;
                    try { connection = listener.AcceptTcpClient(); }
                    catch (Exception) { return; }
                    try
                    {
                        SslStream tls = new SslStream(connection.GetStream());
                        // Offers only TLS 1.2, asks for no client certificate and does not check
                        // revocation.
                        tls.AuthenticateAsServer(certificate, false, SslProtocols.Tls12, false);
                        // Written on this thread and read on the test thread after the client's
                        // logon is seen; a later connection overwrites it.
                        logon = ReadMessage(tls);
                        // The reply carries ResetSeqNumFlag and sequence 1, matching the 141=Y
                        // that the client's logon is expected to send.
                        byte[] bytes = Encoding.ASCII.GetBytes(LogonReply().toString());
                        tls.Write(bytes, 0, bytes.Length);
                        // The connection stays open until the client sends its next message, so
                        // the session isn't cut right after logon.
                        ReadMessage(tls);
                    }
                    catch (Exception) { }
                    finally { connection.Close(); }
                }
            });
            server.IsBackground = true;
            server.Start();

            Recorder client = new Recorder();
            SSLThreadedSocketInitiator initiator = new SSLThreadedSocketInitiator(client, new MemoryStoreFactory(),
                Setup.Settings(true, port), null, new DefaultMessageFactory());
            initiator.start();
            try
            {
                Recorder.WaitFor(() => client.Logons == 1, "logon over TLS");
                // The SOH before each tag stops a match on a tag whose number merely ends in 35 or
                // 141.
                StringAssert.Contains("\x0001" + "35=A\x0001", logon);
                StringAssert.Contains("\x0001" + "141=Y\x0001", logon);
            }
            finally
            {
                initiator.stop();
                listener.Stop();
                File.Delete(trustFile);
            }
        }

        static Message LogonReply()
        {
            Message reply = new Message();
            Message.Header header = reply.getHeader();
            header.setField(new BeginString("FIX.4.4"));
            header.setField(new MsgType("A"));
            header.setField(new SenderCompID("SERVER"));
            header.setField(new TargetCompID("CLIENT"));
            // Sequence 1, a 30 s heartbeat and EncryptMethod 0 (none).
            header.setField(new IntField(Tags.MsgSeqNum, 1));
            header.setField(new SendingTime(DateTime.UtcNow));
            reply.setField(new IntField(Tags.EncryptMethod, 0));
            reply.setField(new IntField(Tags.HeartBtInt, 30));
            reply.setField(new ResetSeqNumFlag(true));
            return reply;
        }

        /// <summary>
        /// Reads one message, up to the SOH after its checksum.
        /// </summary>
        static string ReadMessage(Stream stream)
        {
            // Each byte becomes one char, so the text keeps the wire bytes even outside ASCII.
            StringBuilder text = new StringBuilder();
            int b;
            while ((b = stream.ReadByte()) >= 0)
            {
                text.Append((char)b);
                string s = text.ToString();
                // The match "\x0001" + "10=" spans checkSum to checkSum + 3, so Length > checkSum
                // + 4 asks for at least one checksum digit and the SOH test asks for the closing
                // one. For example, "...\x0001" + "10=123\x0001" returns at its last byte, not at
                // the SOH before 10=.
                int checkSum = s.IndexOf("\x0001" + "10=");
                if (checkSum >= 0 && s.EndsWith("\x0001") && s.Length > checkSum + 4)
                    return s;
            }
            // At end of stream the partial text comes back, and it may be empty.
            return text.ToString();
        }

        [Test]
        public void ThreadedInitiatorTakesAHeadlineInUtf8()
        {
            TcpListener listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            int port = ((IPEndPoint)listener.LocalEndpoint).Port;
            // Code page 28591 is ISO-8859-1, which maps each byte 0–255 to the char of the same
            // value, so bytes pass through strings unchanged.
            Encoding latin1 = Encoding.GetEncoding(28591);
            // A server that writes its text in UTF-8 counts BodyLength and CheckSum over the bytes.
            Message news = new Message();
            Message.Header header = news.getHeader();
            header.setField(new BeginString("FIX.4.4"));
            header.setField(new MsgType("B"));
            header.setField(new SenderCompID("SERVER"));
            header.setField(new TargetCompID("CLIENT"));
            header.setField(new IntField(Tags.MsgSeqNum, 2));
            header.setField(new SendingTime(DateTime.UtcNow));
            // The headline holds the UTF-8 bytes one char per byte, so BodyLength and CheckSum are
            // counted over the bytes. "Zürich" is 6 letters but 7 chars here, because ü takes two
            // bytes.
            news.setField(148, latin1.GetString(Encoding.UTF8.GetBytes("Z\u00fcrich")));
            Thread server = new Thread(() =>
            {
                try
                {
                    using (TcpClient connection = listener.AcceptTcpClient())
                    {
                        Stream stream = connection.GetStream();
                        ReadMessage(stream);
                        // The logon reply and the news go in one write, so the client must split
                        // them, and the news takes sequence 2 after the logon's 1.
                        byte[] bytes = latin1.GetBytes(LogonReply().toString() + news.toString());
                        stream.Write(bytes, 0, bytes.Length);
                        ReadMessage(stream);
                    }
                }
                catch (Exception) { }
            });
            server.IsBackground = true;
            server.Start();

            Recorder client = new Recorder();
            ThreadedSocketInitiator initiator = new ThreadedSocketInitiator(client, new MemoryStoreFactory(),
                Setup.Settings(true, port), null, new DefaultMessageFactory());
            initiator.start();
            try
            {
                Recorder.WaitFor(() => client.App.Count == 1, "the news");
                // Turning the received chars back into bytes and decoding them as UTF-8 shows
                // whether the bytes arrived unchanged.
                Assert.AreEqual("Z\u00fcrich", Encoding.UTF8.GetString(latin1.GetBytes(client.App[0].getField(148))));
            }
            finally
            {
                initiator.stop();
                listener.Stop();
            }
        }
    }
}
