/*
 * Loads database connection settings from the appSettings section of a configuration XmlDocument
 * into the form's fields when the control loads, and writes them back when the user presses
 * Connect. ReadSetting and WriteSetting share the document held in _xDocConfig, and WriteSetting
 * saves the whole document to _configPath after each key. The host must therefore assign
 * ConfigXmlDocument and ConfigFilePath before the control loads. Save compares every field with
 * the stored value, rewrites all keys if any differ and sets Changed. The host is then notified
 * through OkClickedEvent. Picking a product enables or disables the input panels and fills in a
 * default server name.
 */
using System;
using System.CodeDom.Compiler;
using System.Windows.Forms;
using System.Diagnostics;
using System.Xml;
using Nevron.UI.WinForm.Controls;

namespace DbData
{
    public partial class DbCtrl : UserControl
    {
        /// <summary>
        /// Set by Save: false when the form already matches the file, true when new values were
        /// written; the host can read it through Changed after the OK event.
        /// </summary>
        private bool _changed;
        /// <summary>
        /// Target of every document save in WriteSetting; it must be set before Save runs.
        /// </summary>
        private string _configPath;
        /// <summary>
        /// Shared by ReadSetting and WriteSetting; the Load handler reads from it at once, so it
        /// must be assigned before the control loads.
        /// </summary>
        private XmlDocument _xDocConfig;

        public delegate void OkClickedDelegate();
        private OkClickedDelegate okClicked;
        /// <summary>
        /// The accessors forward to the private okClicked delegate, which btnOK_Click invokes after
        /// Save has written any changes.
        /// </summary>
        public event OkClickedDelegate OkClickedEvent
        {
            add { okClicked += value; }
            remove { okClicked -= value; }
        }

        public DbCtrl()
        {
            InitializeComponent();

            // Drops the placeholder items set in the designer; the Load handler adds entries whose
            // text matches the product names in dbInfo and the values stored as dbProduct.
            cbxDataBase.Items.Clear();
            
        }
        
        #region Properties

        public string Server
        {
            get { return TextBoxServer.Text; }
            set { TextBoxServer.Text = value; }
        }

        public string User
        {
            get { return TextBoxUserName.Text; }
            set { TextBoxUserName.Text = value; }
        }

        public string Password
        {
            get { return TextBoxPassword.Text; }
            set { TextBoxPassword.Text = value; }
        }

        /// <summary>
        /// Backed by the combo's text rather than its selection, so a value not in the item list is
        /// still shown and saved as typed.
        /// </summary>
        public string Product
        {
            get { return cbxDataBase.Text; }
            set { cbxDataBase.Text = value; }
        }

        public string StartDataBase
        {
            get { return TextBoxDatabase.Text; }
            set { TextBoxDatabase.Text = value; }
        }

        public bool UseWindowsCredentials
        {
            get { return CheckBoxWindowsCredentials.Checked; }
            set { CheckBoxWindowsCredentials.Checked = value; }
        }

        public bool Changed
        {
            get { return _changed; }
            set { _changed = value; }
        }

        public System.Xml.XmlDocument ConfigXmlDocument
        {
            get { return _xDocConfig; }
            set { _xDocConfig = value; }
        }

        public String ConfigFilePath
        {
            get
            {
                return _configPath;

            }
            set
            {
                try
                {
                    _configPath = value;

                }
                catch (Exception e)
                {
                    Foundation.logger.AddLine(Foundation.logger.MessageType.Unknown, ("Exception in DbCtrl/ConfigFilePath: " + e.Message + "\\r\\n" + e.StackTrace));
                    throw new Exception("No configuration file found.", e);
                }
            }
        }


        #endregion
        #region private functions
        /// <summary>
        /// Finds the first element named section anywhere in the document, then its add child whose
        /// key attribute equals key, and returns that element's value attribute. It returns an
        /// empty string when the key is absent, but throws InvalidOperationException when the
        /// section is missing. Example: with &lt;appSettings&gt;&lt;add key="dbServer"
        /// value="db1"/&gt;&lt;/appSettings&gt;, ReadSetting("appSettings", "dbServer") returns
        /// "db1".
        /// </summary>
        public string ReadSetting(string section, string key)
        {
            // config document
            XmlDocument doc = null;

            string strSelect = "//" + section;
            doc = this._xDocConfig;
            string res = string.Empty;


            // retrieve section node
            XmlNode node = doc.SelectSingleNode(strSelect);

            if (node == null)
                throw new InvalidOperationException("appSettings section not found in config file.");

            try
            {
                // select the 'add' element that contains the key
                if (node != null)
                {
                    XmlElement elem = (XmlElement)node.SelectSingleNode(string.Format(strSelect + "/add[@key='{0}']", key));

                    if (elem != null)
                    {
                        // read value for key
                        res = elem.GetAttribute("value");
                    }
                }
            }
            catch
            {
                throw;
            }

            return res;

        }

        /// <summary>
        /// Updates or adds one key and saves the whole document at once, so each call is a separate
        /// file write.
        /// </summary>
        public void WriteSetting(string key, string value)
        {
            // config document
            XmlDocument doc = _xDocConfig;

            // retrieve appSettings node
            XmlNode node = doc.SelectSingleNode("//appSettings");

            if (node == null)
                throw new InvalidOperationException("appSettings section not found in config file.");

            try
            {
                // select the 'add' element that contains the key
                XmlElement elem = (XmlElement)node.SelectSingleNode(string.Format("//appSettings/add[@key='{0}']", key));


                // The lookup path is the one ReadSetting uses (//appSettings/add), so the entry that
                // reads return is updated; only a key not found there is appended under
                // appSettings.
                if (elem != null)
                {
                    // set value for key
                    elem.SetAttribute("value", value);
                }
                else
                {
                    // key was not found so create the 'add' element 
                    // and set it's key/value attributes 
                    elem = doc.CreateElement("add");
                    elem.SetAttribute("key", key);
                    elem.SetAttribute("value", value);
                    node.AppendChild(elem);
                }
                // Because the save happens per key, an exception partway through Save leaves the
                // earlier keys already written.
                doc.Save(ConfigFilePath);
            }
            catch
            {
                throw;
            }
        }

        #endregion

        /// <summary>
        /// Any exception is only logged, such as a missing section; a dbWindowsCredentials value
        /// that cannot be parsed (for example an empty string from an absent key) leaves the box
        /// as it is. Every step after a failing one is skipped, including filling the product list.
        /// </summary>
        private void DbCtrl_Load(object sender, EventArgs e)
        {
            try
            {
                string dbProduct = ReadSetting("appSettings", "dbProduct");
                // A stored "Unknown" (the value of dbInfo.Unknown) and a missing or empty value
                // both fall back to SQLite.
                if (dbProduct == "Unknown" || string.IsNullOrEmpty(dbProduct))
                {
                    Product = "SQLite";
                }
                else Product = ReadSetting("appSettings", "dbProduct");


                bool useWindowsCredentials;
                if (bool.TryParse(ReadSetting("appSettings", "dbWindowsCredentials"), out useWindowsCredentials))
                    UseWindowsCredentials = useWindowsCredentials;
                User = ReadSetting("appSettings", "dbUserName");
                Password = ReadSetting("appSettings", "dbPassword");
                StartDataBase = ReadSetting("appSettings", "dbName");
                Server = ReadSetting("appSettings", "dbServer");

                // Items are added only after the fields are filled, and the stored product is then
                // selected among them; a stored name not in this list remains only as combo text.
                cbxDataBase.Items.Add("SQLite");
                cbxDataBase.Items.Add("Microsoft sql server");
                cbxDataBase.Items.Add("MySqlClient");
                cbxDataBase.Items.Add("Microsoft sql server (Express)");
                cbxDataBase.SelectedItem = Product;
            }
            catch (Exception loadException)
            {
                Foundation.logger.AddLine(Foundation.logger.MessageType.Unknown, ("Exception in DbCtrl.cs/DbCtrl_Load: " + loadException.Message + "\\r\\n" + loadException.StackTrace));
            }
        }

        /// <summary>
        /// Changed starts false and becomes true only when at least one field differs from the
        /// file. In that case all six keys are rewritten; otherwise nothing is written.
        /// </summary>
        public void Save()
        {
            Changed = false;
            // The credentials flag is compared ignoring case because bool.ToString yields "True"
            // or "False" while the file may hold lower case; stored "true" with the box checked
            // counts as unchanged.
            if (ReadSetting("appSettings", "dbProduct") != cbxDataBase.Text ||
                ReadSetting("appSettings", "dbUserName") != TextBoxUserName.Text ||
                ReadSetting("appSettings", "dbPassword") != TextBoxPassword.Text ||
                ReadSetting("appSettings", "dbName") != TextBoxDatabase.Text ||
                ReadSetting("appSettings", "dbServer") != TextBoxServer.Text ||
                !string.Equals(ReadSetting("appSettings", "dbWindowsCredentials"), this.UseWindowsCredentials.ToString(), StringComparison.OrdinalIgnoreCase))
            {
                Changed = true;
                WriteSetting("dbProduct", cbxDataBase.Text);
                WriteSetting("dbUserName", TextBoxUserName.Text);
                WriteSetting("dbPassword", TextBoxPassword.Text);
                WriteSetting("dbName", TextBoxDatabase.Text);
                WriteSetting("dbServer", TextBoxServer.Text);
                WriteSetting("dbWindowsCredentials", this.UseWindowsCredentials.ToString());
            }
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            // Save runs first so that the file and Changed are already current when the host's
            // handler runs.
            Save();
            
            if (okClicked != null)
                okClicked();
        }
        

        private void CheckBoxWindowsCredentials_CheckedChanged(object sender, EventArgs e)
        {
            // With Windows authentication the user name and password are unused, so their panel is
            // disabled while the box is checked; the designer starts the box checked with the
            // panel disabled to match.
            PanelCredentials.Enabled = !UseWindowsCredentials;
        }

        private void cbxDataBase_SelectedIndexChanged(object sender, EventArgs e)
        {
            // SQLite works from a local file, so the server, database and credential fields are
            // disabled for it and enabled for every other product.
            Panel1.Enabled = true;
            if (cbxDataBase.Text == "SQLite")
            {
                Panel1.Enabled = false;
            }
            // An empty server gets a default per product, while a typed server is kept. Example:
            // after clearing the server box, picking the Express entry gives localhost\SQLEXPRESS
            // and any other product gives localhost. The designer starts the box at localhost, so
            // the Express default appears only after the box has been emptied.
            if (cbxDataBase.Text == "Microsoft sql server (Express)")
            {
                if (string.IsNullOrEmpty(Server))
                {
                    Server = @"localhost\SQLEXPRESS";
                }
                else
                {
                    Server = TextBoxServer.Text;

                }
            }
            else 
            {
                if (string.IsNullOrEmpty(Server))
                {
                    Server = "localhost";
                }
                else
                {
                    Server = TextBoxServer.Text;

                }

            }


        }

    }
}
