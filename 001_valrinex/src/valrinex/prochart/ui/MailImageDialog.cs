/*
 * Collects sender, recipient, subject and message text for a chart image and e-mails it when Send
 * is pressed. The constructor lays out labelled fields that are declared as initialized fields
 * below it. ActionPerformed trims and validates the inputs in a fixed order and shows the first
 * error found. Only when every check passes does it hand the text and the image to a Mailer and
 * hide the dialog.
 */
namespace valrinex.prochart.ui
{
    using net.awt;
    using net.awt.events;
    using net.swing;
    using System;
    using System.Diagnostics.CodeAnalysis;
    using System.Resources;
    using System.Text;

    [Serializable]
    public class MailImageDialog : JDialog, ActionListener
    {
        internal net.awt.image.BufferedImage img;
        /// <summary>
        /// The owner is a new JFrame carrying the dialog's title, not an existing application
        /// window.
        /// </summary>
        public MailImageDialog(net.awt.image.BufferedImage img_0) : base(new JFrame(Strings.GetString("MailImageDialog.frameTitle")))
        {
            this.SetDefaultCloseOperation(WindowConstants_Constants.DISPOSE_ON_CLOSE);
            // Image to be attached; it is passed unchanged to the Mailer on send.
            this.img = img_0;
            JPanel panel1 = new JPanel();
            panel1.SetBorder(BorderFactory.CreateEtchedBorder());
            panel1.SetLayout(new VerticalLayoutManager());
            JPanel panel2 = new JPanel();
            JLabel label = new JLabel(Strings.GetString("MailImageDialog.senderEMail"), (int) System.Drawing.ContentAlignment.MiddleRight);
            // All three field labels share LABEL_WIDTH and are right-aligned, so the text fields
            // line up in one column.
            label.SetPreferredSize(new Dimension(this.LABEL_WIDTH, 20));
            panel2.Add(label);
            panel2.Add(this.senderEmailTextField);
            panel1.Add(panel2);
            panel2 = new JPanel();
            label = new JLabel(Strings.GetString("MailImageDialog.recipientEMail"), (int) System.Drawing.ContentAlignment.MiddleRight);
            label.SetPreferredSize(new Dimension(this.LABEL_WIDTH, 20));
            panel2.Add(label);
            panel2.Add(this.recipientEmailTextField);
            panel1.Add(panel2);
            panel2 = new JPanel();
            label = new JLabel(Strings.GetString("MailImageDialog.subjectLabel"), (int) System.Drawing.ContentAlignment.MiddleRight);
            label.SetPreferredSize(new Dimension(this.LABEL_WIDTH, 20));
            panel2.Add(label);
            panel2.Add(this.subjectLineTextField);
            panel1.Add(panel2);
            label = new JLabel(Strings.GetString("MailImageDialog.messageLabel"), (int) System.Drawing.ContentAlignment.MiddleLeft);
            panel1.Add(label);
            this.messageTextArea.SetLineWrap(true);
            JScrollPane scroller = new JScrollPane(this.messageTextArea, 0, 1);
            panel1.Add(scroller);
            JPanel panel3 = new JPanel(new FlowLayout(FlowLayout.RIGHT));
            panel3.Add(this.cancelButton);
            panel3.Add(this.doneButton);
            this.GetContentPane().SetLayout(new BorderLayout());
            this.GetContentPane().Add(panel1, BorderLayout.NORTH);
            this.GetContentPane().Add(panel3, BorderLayout.SOUTH);
            this.cancelButton.AddActionListener(this);
            this.doneButton.AddActionListener(this);
            this.Pack();
        }

        /// <summary>
        /// C# runs field initializers before the constructor body, so these controls already exist
        /// when the constructor above adds them, even though they are declared after it.
        /// </summary>
        internal JTextField senderEmailTextField = new JTextField(30);
        internal JTextField recipientEmailTextField = new JTextField(30);
        internal JTextField subjectLineTextField = new JTextField(30);
        internal JTextArea messageTextArea = new JTextArea(10, 5);
        internal JButton doneButton = new JButton(Strings.GetString("MailImageDialog.sendButton"));
        internal JButton cancelButton = new JButton(Strings.GetString("MailImageDialog.cancelButton"));
        internal int LABEL_WIDTH = 138;

        /// <summary>
        /// Cancel hides and disposes the dialog. Send checks, in order: sender, recipient, then
        /// subject, and stops at the first failure with a message box. After a successful send the
        /// dialog is hidden but not disposed.
        /// </summary>
        public virtual void ActionPerformed(ActionEvent e)
        {
            if (e.Source == this.cancelButton)
            {
                this.SetVisible(false);
                this.Dispose();
            }
            else if (e.Source == this.doneButton)
            {
                // All four inputs are trimmed, so surrounding spaces count for neither the checks
                // nor the message.
                string messageSender = this.senderEmailTextField.GetText().Trim();
                string messageRecipient = this.recipientEmailTextField.GetText().Trim();
                string messageSubject = this.subjectLineTextField.GetText().Trim();
                string messageBody = this.messageTextArea.GetText().Trim();
                // IndexOf returns -1 when there is no "@" and 0 when the address starts with one,
                // so both are rejected. At least one character must come before the "@".
                if (messageSender.IndexOf("@") < 1)
                {
                    this.LaunchError(Strings.GetString("MailImageDialog.senderError"));
                }
                else if (messageSender.Substring(messageSender.IndexOf('@')).Length < 4)
                {
                    this.LaunchError(Strings.GetString("MailImageDialog.senderError"));
                }
                else if (messageRecipient.IndexOf("@") < 1)
                {
                    this.LaunchError(Strings.GetString("MailImageDialog.recipientError"));
                }
                else if (messageRecipient.Substring(messageRecipient.IndexOf('@')).Length < 4)
                {
                    this.LaunchError(Strings.GetString("MailImageDialog.recipientError"));
                }
                else if (messageSubject.Length < 3)
                {
                    this.LaunchError(Strings.GetString("MailImageDialog.subjectError"));
                }
                else
                {
                    valrinex.prochart.mail.Mailer mailer = new valrinex.prochart.mail.Mailer(messageSender, messageRecipient, messageSubject, messageBody, this.img);
                    mailer.Send();
                    this.SetVisible(false);
                }
            }
        }

        private void LaunchError(string message)
        {
            // A null parent means the message box is not tied to this dialog's window.
            JOptionPane.ShowMessageDialog(null, message);
        }
    }
}
