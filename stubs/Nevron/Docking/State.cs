// Stand-in for the Nevron UI suite, written from the project's callers (no registry serves it).
// Saves and loads the layout of a docking manager: its tree of zones and panel hosts, and for each
// panel (by Key) the host it is in and its state. Root element NDockManagerData, with Zones and
// Panels; each panel is an anyType element of xsi:type NDockingPanelData.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;
using System.Xml;
using Nevron.Serialization;

namespace Nevron.UI.WinForm.Docking
{
    public class NDockingFrameworkState
    {
        private const string Xsi = "http://www.w3.org/2001/XMLSchema-instance";
        private readonly NDockManager _manager;

        public NDockingFrameworkState(NDockManager manager)
        {
            _manager = manager;
        }

        public PersistencyFormat Format { get; set; } = PersistencyFormat.Xml;

        public void Save(string path)
        {
            List<Control> zones = _manager.ZoneList();
            var settings = new XmlWriterSettings { Indent = true };
            using (XmlWriter w = XmlWriter.Create(path, settings))
            {
                w.WriteStartElement("NDockManagerData");
                w.WriteAttributeString("xmlns", "xsi", null, Xsi);
                w.WriteStartElement("Zones");
                for (int i = 0; i < zones.Count; i++)
                {
                    Control c = zones[i];
                    var parent = c.Parent as NDockZone;
                    var zone = c as NDockZone;
                    var host = c as NDockingPanelHost;
                    w.WriteStartElement("Zone");
                    w.WriteElementString("ID", (i + 1).ToString(CultureInfo.InvariantCulture));
                    w.WriteElementString("ParentID", (i == 0 || parent == null ? 0 : zones.IndexOf(parent) + 1).ToString(CultureInfo.InvariantCulture));
                    w.WriteElementString("Kind", zone != null ? "Zone" : "Host");
                    if (zone != null) w.WriteElementString("Orientation", zone.Orientation.ToString());
                    w.WriteElementString("Weight", (parent != null ? parent.WeightOf(c) : 1f).ToString(CultureInfo.InvariantCulture));
                    if (host?.SelectedPanel != null) w.WriteElementString("Selected", host.SelectedPanel.Key ?? string.Empty);
                    w.WriteEndElement();
                }
                w.WriteEndElement();
                w.WriteStartElement("Panels");
                foreach (NDockingPanel p in _manager.Panels.Items)
                {
                    var data = (NDockingPanelData)p.GetSerializationData();
                    w.WriteStartElement("anyType");
                    w.WriteAttributeString("type", Xsi, "NDockingPanelData");
                    w.WriteElementString("Key", data.Key ?? string.Empty);
                    w.WriteElementString("Index", data.Index.ToString(CultureInfo.InvariantCulture));
                    w.WriteElementString("ParentZoneID", data.ParentZoneID.ToString(CultureInfo.InvariantCulture));
                    w.WriteElementString("State", data.State.ToString());
                    w.WriteElementString("Text", data.Text ?? string.Empty);
                    w.WriteEndElement();
                }
                w.WriteEndElement();
                w.WriteEndElement();
            }
        }

        /// <summary>Rebuilds the zones from the file and puts each known panel back; panels the
        /// file does not name are hidden.</summary>
        public void Load(string path)
        {
            var doc = new XmlDocument { XmlResolver = null };
            doc.Load(path);
            XmlNode root = doc.SelectSingleNode("NDockManagerData");
            if (root == null) throw new XmlException("Not a docking layout: " + path);

            NDockZone rootZone = _manager.RootContainer.RootZone;
            var byId = new Dictionary<int, Control>();
            var selected = new Dictionary<NDockingPanelHost, string>();
            XmlNodeList zoneNodes = root.SelectNodes("Zones/Zone");
            rootZone.RemoveChildren();
            foreach (XmlNode n in zoneNodes)
            {
                int id = Int(n, "ID");
                int parentId = Int(n, "ParentID");
                bool isZone = Text(n, "Kind") != "Host";
                Orientation orientation;
                Enum.TryParse(Text(n, "Orientation"), out orientation);
                if (parentId == 0)
                {
                    rootZone.Orientation = orientation;
                    byId[id] = rootZone;
                    continue;
                }
                Control parent;
                if (!byId.TryGetValue(parentId, out parent) || !(parent is NDockZone)) continue;
                Control c = isZone ? (Control)new NDockZone(orientation) : new NDockingPanelHost();
                ((NDockZone)parent).AddChild((INDockZoneChild)c);
                float weight;
                if (float.TryParse(Text(n, "Weight"), NumberStyles.Float, CultureInfo.InvariantCulture, out weight))
                    ((NDockZone)parent).SetWeight(c, weight);
                byId[id] = c;
                if (!isZone) selected[(NDockingPanelHost)c] = Text(n, "Selected");
            }

            var placed = new HashSet<NDockingPanel>();
            foreach (XmlNode n in root.SelectNodes("Panels/anyType"))
            {
                string key = Text(n, "Key");
                NDockingPanel panel = _manager.Panels.Items.FirstOrDefault(p => p.Key == key);
                if (panel == null || !placed.Add(panel)) continue;
                DockState state;
                if (!Enum.TryParse(Text(n, "State"), out state)) state = DockState.Docked;
                Control zone;
                byId.TryGetValue(Int(n, "ParentZoneID"), out zone);
                if (zone is NDockingPanelHost) ((NDockingPanelHost)zone).AddChild(panel);
                else if (zone is NDockZone) ((NDockZone)zone).AddChild(panel);
                else panel.ParentZone = null;
                Show(panel, state != DockState.Hidden);
            }
            foreach (NDockingPanel panel in _manager.Panels.Items.ToArray())
                if (!placed.Contains(panel))
                {
                    panel.ParentZone = null;
                    Show(panel, false);
                }
            foreach (var kv in selected)
            {
                NDockingPanel p = kv.Key.Panels.FirstOrDefault(x => x.Key == kv.Value && x.DockState != DockState.Hidden);
                if (p != null) kv.Key.Select(p);
            }
            _manager.Relayout();
        }

        private static void Show(NDockingPanel panel, bool visible)
        {
            panel.SetState(visible ? DockState.Docked : DockState.Hidden);
            panel.Visible = visible;
            panel.Host?.Relayout();
        }

        private static string Text(XmlNode n, string name)
        {
            return n.SelectSingleNode(name)?.InnerText ?? string.Empty;
        }

        private static int Int(XmlNode n, string name)
        {
            int v;
            return int.TryParse(Text(n, name), NumberStyles.Integer, CultureInfo.InvariantCulture, out v) ? v : 0;
        }
    }
}
