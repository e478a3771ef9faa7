/*
 * Keeps per-class key/value settings in a properties file inside the APP_DIR folder of the user's
 * roaming application-data folder. The constructor loads the file if it exists. Every Put or
 * Remove rewrites the whole file right away, so there is no separate flush step.
 * UserNodeForPackage makes a new instance on each call, so two instances for the same type each
 * hold their own loaded copy of the values.
 */
using System;
using System.IO;
using ILOG.J2CsMapping.Util;

namespace net.util.prefs
{
    public class Preferences : Properties
    {
        public static string APP_DIR = "ProChart";

        private Type cls;

        protected Preferences(Type cls)
        {
            this.cls = cls;
            Load();
        }

        public string Get(string key, string def)
        {
            string val = GetProperty(key);
            // def is returned only when GetProperty gives null, that is, when the key is absent.
            if (val == null) val = def;
            return val;
        }

        public void Put(string key, string value)
        {
            SetProperty(key, value);
            Save();
        }

        public void Remove(string key)
        {
            base.Remove(key);
            Save();
        }

        public static string GetAppPath()
        {
            string path = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData);
            path = System.IO.Path.Combine(path, APP_DIR);
            if (!System.IO.Directory.Exists(path)) {
                System.IO.Directory.CreateDirectory(path);
            }
            return path;
        }

        protected FileInfo GetPrefFile()
        {
            // The file name is the type's full name plus ".pref", so moving the type to another
            // namespace or renaming it leaves earlier settings unread.
            string path = Path.Combine(GetAppPath(), cls.FullName + ".pref");
            return new FileInfo(path);
        }

        protected void Load()
        {
            if (!GetPrefFile().Exists) return;

            using (FileStream stream = GetPrefFile().OpenRead()) {
                Load(stream);
            }
        }

        protected void Save()
        {
            using (FileStream stream = GetPrefFile().Create()) {
                Save(stream, null);
            }
        }
        
        public static Preferences UserNodeForPackage(Type cls)
        {
            return new Preferences(cls);
        }
    }
}
