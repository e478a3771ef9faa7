// Stand-in for the Nevron UI suite, written from the project's callers (no registry serves it).
// A docking manager lays its panels out in a tree of zones on its form: a zone puts its children
// side by side (Horizontal) or one above the other (Vertical), with draggable gaps between them;
// a panel host shows its panels as tabs; a panel shows a caption with its text and buttons above
// its controls; a press anywhere in a panel, or focus entering it, makes it the active panel
// and brings its tab forward. A panel can be docked, closed (hidden) and displayed again. Floating and
// auto-hidden panels are not modelled: such panels stay docked.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Nevron.UI.WinForm.Controls;

namespace Nevron.UI.WinForm.Docking
{
    public enum DockState { None = 0, Docked = 1, Floating = 2, AutoHide = 4, Hidden = 8 }
    public enum GripperVisibility { Auto, Always, Never }

    public delegate void PanelEventHandler(object sender, PanelEventArgs e);
    public delegate void CaptionEventHandler(object sender, CaptionEventArgs e);

    public class PanelEventArgs : EventArgs
    {
        public PanelEventArgs(NDockingPanel panel) { Panel = panel; }
        public NDockingPanel Panel { get; }
    }

    public class CaptionEventArgs : EventArgs
    {
        public CaptionEventArgs(int clickedId) { ClickedID = clickedId; }
        public int ClickedID { get; }
    }

    /// <summary>Something a zone can hold: a zone, a panel host or a panel.</summary>
    public interface INDockZoneChild
    {
    }

    /// <summary>A place panels can be docked into.</summary>
    public interface INDockZone
    {
        void AddChild(INDockZoneChild child);
        INDockZone ParentZone { get; }
    }

    /// <summary>A zone laying its visible children out along its orientation.</summary>
    public class NDockZone : Control, INDockZone, INDockZoneChild
    {
        private const int Gap = 4;
        private readonly List<Control> _children = new List<Control>();
        private readonly Dictionary<Control, float> _weights = new Dictionary<Control, float>();
        private Orientation _orientation;
        private int _dragIndex = -1;
        private int _dragStart;

        public NDockZone() : this(Orientation.Horizontal) { }

        public NDockZone(Orientation orientation)
        {
            _orientation = orientation;
            SetStyle(ControlStyles.ResizeRedraw, true);
        }

        internal NDockManager RootManager { get; set; }

        public Orientation Orientation
        {
            get { return _orientation; }
            set
            {
                _orientation = value;
                PerformLayout();
            }
        }

        public INDockZone ParentZone { get { return Parent as INDockZone; } }

        internal NDockManager Manager
        {
            get { return RootManager ?? (Parent as NDockZone)?.Manager; }
        }

        internal IList<Control> ChildList { get { return _children; } }

        /// <summary>Adds a zone or host at the end; a panel gets a host of its own.</summary>
        public void AddChild(INDockZoneChild child)
        {
            InsertChild(_children.Count, child);
        }

        internal void InsertChild(int index, INDockZoneChild child)
        {
            var panel = child as NDockingPanel;
            if (panel != null)
            {
                var host = new NDockingPanelHost();
                InsertChild(index, host);
                host.AddChild(panel);
                return;
            }
            var control = (Control)child;
            int old = _children.IndexOf(control);
            if (old >= 0)
            {
                _children.RemoveAt(old);
                if (old < index) index--;
            }
            else
            {
                (control.Parent as NDockZone)?.RemoveChild(control);
            }
            _children.Insert(Math.Max(0, Math.Min(index, _children.Count)), control);
            if (!_weights.ContainsKey(control)) _weights[control] = 1f;
            if (control.Parent != this) Controls.Add(control);
            Manager?.Register(control);
            PerformLayout();
        }

        internal void RemoveChild(Control control)
        {
            if (!_children.Remove(control)) return;
            _weights.Remove(control);
            Controls.Remove(control);
            PerformLayout();
        }

        /// <summary>Takes every child out of the zone; the panels stay with the manager.</summary>
        public void RemoveChildren()
        {
            foreach (Control c in _children.ToArray()) RemoveChild(c);
        }

        internal bool HasContent
        {
            get { return _children.Any(IsShown); }
        }

        private static bool IsShown(Control c)
        {
            var zone = c as NDockZone;
            if (zone != null) return zone.HasContent;
            var host = c as NDockingPanelHost;
            return host != null && host.OpenPanels.Any();
        }

        internal void Relayout()
        {
            PerformLayout();
            foreach (Control c in _children)
            {
                (c as NDockZone)?.Relayout();
                (c as NDockingPanelHost)?.Relayout();
            }
            (Parent as NDockZone)?.PerformLayout();
        }

        private List<Control> Shown
        {
            get { return _children.Where(IsShown).ToList(); }
        }

        protected override void OnLayout(LayoutEventArgs levent)
        {
            base.OnLayout(levent);
            List<Control> shown = Shown;
            foreach (Control c in _children) c.Visible = shown.Contains(c);
            if (shown.Count == 0) return;
            bool horizontal = _orientation == Orientation.Horizontal;
            Rectangle area = DisplayRectangle;
            int length = (horizontal ? area.Width : area.Height) - Gap * (shown.Count - 1);
            float total = shown.Sum(c => _weights[c]);
            int pos = horizontal ? area.X : area.Y;
            for (int i = 0; i < shown.Count; i++)
            {
                Control c = shown[i];
                int size = i == shown.Count - 1 ? (horizontal ? area.Right : area.Bottom) - pos : (int)(length * _weights[c] / total);
                c.Bounds = horizontal ? new Rectangle(pos, area.Y, Math.Max(0, size), area.Height) : new Rectangle(area.X, pos, area.Width, Math.Max(0, size));
                pos += size + Gap;
            }
        }

        private int GapAt(Point p)
        {
            List<Control> shown = Shown;
            for (int i = 0; i < shown.Count - 1; i++)
            {
                Rectangle r = shown[i].Bounds;
                int edge = _orientation == Orientation.Horizontal ? r.Right : r.Bottom;
                int v = _orientation == Orientation.Horizontal ? p.X : p.Y;
                if (v >= edge && v <= edge + Gap) return i;
            }
            return -1;
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            _dragIndex = GapAt(e.Location);
            _dragStart = _orientation == Orientation.Horizontal ? e.X : e.Y;
        }

        /// <summary>Dragging a gap moves size from one neighbour to the other.</summary>
        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            bool horizontal = _orientation == Orientation.Horizontal;
            Cursor = _dragIndex >= 0 || GapAt(e.Location) >= 0 ? (horizontal ? Cursors.VSplit : Cursors.HSplit) : Cursors.Default;
            if (_dragIndex < 0 || e.Button != MouseButtons.Left) return;
            List<Control> shown = Shown;
            Control a = shown[_dragIndex], b = shown[_dragIndex + 1];
            int sa = horizontal ? a.Width : a.Height, sb = horizontal ? b.Width : b.Height;
            int delta = (horizontal ? e.X : e.Y) - _dragStart;
            delta = Math.Max(-sa + 20, Math.Min(sb - 20, delta));
            if (delta == 0 || sa + sb <= 0) return;
            float sum = _weights[a] + _weights[b];
            _weights[a] = sum * (sa + delta) / (sa + sb);
            _weights[b] = sum - _weights[a];
            _dragStart += delta;
            PerformLayout();
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            _dragIndex = -1;
        }

        internal float WeightOf(Control c)
        {
            float w;
            return _weights.TryGetValue(c, out w) ? w : 1f;
        }

        internal void SetWeight(Control c, float weight)
        {
            if (_children.Contains(c)) _weights[c] = weight > 0 ? weight : 1f;
        }
    }

    /// <summary>Holds docked panels as tabs: the selected panel shows, a tab strip picks another.</summary>
    public class NDockingPanelHost : Control, INDockZone, INDockZoneChild
    {
        private readonly List<NDockingPanel> _panels = new List<NDockingPanel>();
        private readonly ToolStrip _tabs = new ToolStrip { Dock = DockStyle.Bottom, GripStyle = ToolStripGripStyle.Hidden, Visible = false };
        private NDockingPanel _selected;

        public NDockingPanelHost()
        {
            Controls.Add(_tabs);
        }

        public INDockZone ParentZone { get { return Parent as INDockZone; } }

        internal NDockManager Manager { get { return (Parent as NDockZone)?.Manager; } }

        internal IList<NDockingPanel> Panels { get { return _panels; } }

        internal IEnumerable<NDockingPanel> OpenPanels
        {
            get { return _panels.Where(p => p.DockState != DockState.Hidden); }
        }

        internal NDockingPanel SelectedPanel { get { return _selected; } }

        /// <summary>Adds a panel as a tab and shows it; a zone or host given here goes to this host's zone.</summary>
        public void AddChild(INDockZoneChild child)
        {
            var panel = child as NDockingPanel;
            if (panel == null)
            {
                (Parent as NDockZone)?.AddChild(child);
                return;
            }
            if (panel.Host != null && panel.Host != this)
            {
                NDockingPanelHost old = panel.Host;
                old.RemovePanel(panel);
                if (old.Panels.Count == 0) old.Prune();
            }
            if (!_panels.Contains(panel)) _panels.Add(panel);
            panel.Host = this;
            panel.Dock = DockStyle.Fill;
            if (panel.Parent != this) Controls.Add(panel);
            Manager?.Register(panel);
            if (panel.DockState == DockState.Hidden || panel.DockState == DockState.None) panel.SetState(DockState.Docked);
            Select(panel);
            panel.RaiseAfterDock();
        }

        internal void RemovePanel(NDockingPanel panel)
        {
            if (!_panels.Remove(panel)) return;
            Controls.Remove(panel);
            panel.Host = null;
            if (_selected == panel) _selected = OpenPanels.FirstOrDefault();
            Relayout();
        }

        /// <summary>Takes this empty host out of its zone, and zones left empty out of theirs.</summary>
        internal void Prune()
        {
            Control c = this;
            var zone = Parent as NDockZone;
            while (zone != null)
            {
                zone.RemoveChild(c);
                if (zone.ChildList.Count > 0 || zone.RootManager != null) break;
                c = zone;
                zone = zone.Parent as NDockZone;
            }
        }

        internal void Select(NDockingPanel panel)
        {
            _selected = panel;
            Relayout();
        }

        internal void Relayout()
        {
            if (_selected == null || _selected.DockState == DockState.Hidden) _selected = OpenPanels.FirstOrDefault();
            List<NDockingPanel> open = OpenPanels.ToList();
            _tabs.SuspendLayout();
            _tabs.Items.Clear();
            foreach (NDockingPanel p in open)
            {
                NDockingPanel target = p;
                var tab = new ToolStripButton(p.Text) { Checked = p == _selected, Tag = p };
                tab.Click += (s, e) => Select(target);
                _tabs.Items.Add(tab);
            }
            _tabs.ResumeLayout();
            _tabs.Visible = open.Count > 1;
            _selected?.BringToFront();
            (Parent as NDockZone)?.PerformLayout();
            (Parent as NDockZone)?.Parent?.PerformLayout();
        }

        /// <summary>Gives the panel's tab the panel's text.</summary>
        internal void Retitle(NDockingPanel panel)
        {
            foreach (ToolStripItem tab in _tabs.Items) if (tab.Tag == panel) tab.Text = panel.Text;
        }
    }

    public class NCaptionButton
    {
        public NCaptionButton(int id) { ID = id; }

        public int ID { get; }
        public Rectangle Bounds { get; internal set; }
        public string TooltipText { get; set; }
    }

    public class NCaption
    {
        public List<NCaptionButton> Buttons { get; } = new List<NCaptionButton>();
    }

    public class NRenderCaptionContext
    {
        public NRenderCaptionContext(Graphics graphics, NDockingPanel panel)
        {
            Graphics = graphics;
            Panel = panel;
        }

        public Graphics Graphics { get; }
        public NDockingPanel Panel { get; }
    }

    /// <summary>Draws the parts of docked panels; a subclass may draw more over them.</summary>
    public class NDockingFrameworkRenderer
    {
        public virtual void DrawCaptionButton(NRenderCaptionContext context, NCaptionButton button)
        {
            Rectangle r = button.Bounds;
            context.Graphics.DrawRectangle(SystemPens.ControlDark, r.X, r.Y, r.Width - 1, r.Height - 1);
            if (button.ID != NCaptionPanel.CloseButtonId) return;
            using (var pen = new Pen(SystemColors.ControlText, 1.5f))
            {
                context.Graphics.DrawLine(pen, r.Left + 4, r.Top + 4, r.Right - 5, r.Bottom - 5);
                context.Graphics.DrawLine(pen, r.Right - 5, r.Top + 4, r.Left + 4, r.Bottom - 5);
            }
        }
    }

    /// <summary>A panel with a caption bar: its text, its caption buttons and a close button.</summary>
    public class NCaptionPanel : Panel
    {
        internal const int CloseButtonId = -1;
        private readonly NCaptionButton _closeButton = new NCaptionButton(CloseButtonId);
        private readonly ToolTip _tip = new ToolTip();
        private NCaptionButton _tipButton;

        public NCaptionPanel()
        {
            SetStyle(ControlStyles.ResizeRedraw | ControlStyles.OptimizedDoubleBuffer, true);
            Padding = new Padding(0, CaptionHeight, 0, 0);
        }

        public event CaptionEventHandler CaptionButtonClicked;

        /// <summary>Raised after the panel was closed (it is no longer visible then).</summary>
        public event PanelEventHandler Closed;

        public NCaption Caption { get; } = new NCaption();

        internal virtual int CaptionHeight { get { return 20; } }
        internal virtual NDockingFrameworkRenderer Renderer { get { return null; } }
        internal virtual bool Active { get { return false; } }
        internal virtual bool Closable { get { return true; } }

        public virtual void Display()
        {
            Visible = true;
        }

        public virtual void Close()
        {
            Visible = false;
            OnClosed();
        }

        protected void OnClosed()
        {
            Closed?.Invoke(this, new PanelEventArgs(this as NDockingPanel));
        }

        private IEnumerable<NCaptionButton> CaptionButtons
        {
            get
            {
                if (Closable) yield return _closeButton;
                foreach (NCaptionButton b in Enumerable.Reverse(Caption.Buttons)) yield return b;
            }
        }

        private void PlaceButtons()
        {
            int size = Math.Max(8, CaptionHeight - 4);
            int x = Width - 2 - size;
            foreach (NCaptionButton b in CaptionButtons)
            {
                b.Bounds = new Rectangle(x, 2, size, size);
                x -= size + 2;
            }
        }

        protected override void OnTextChanged(EventArgs e)
        {
            base.OnTextChanged(e);
            Invalidate(new Rectangle(0, 0, Width, CaptionHeight));
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            int h = CaptionHeight;
            if (h <= 0) return;
            var bar = new Rectangle(0, 0, Width, h);
            e.Graphics.FillRectangle(Active ? SystemBrushes.ActiveCaption : SystemBrushes.InactiveCaption, bar);
            PlaceButtons();
            int textRight = CaptionButtons.Select(b => b.Bounds.Left).DefaultIfEmpty(Width).Min();
            TextRenderer.DrawText(e.Graphics, Text, Font, new Rectangle(4, 0, Math.Max(0, textRight - 6), h),
                Active ? SystemColors.ActiveCaptionText : SystemColors.InactiveCaptionText,
                TextFormatFlags.VerticalCenter | TextFormatFlags.Left | TextFormatFlags.EndEllipsis | TextFormatFlags.NoPrefix);
            NDockingFrameworkRenderer renderer = Renderer ?? new NDockingFrameworkRenderer();
            var context = new NRenderCaptionContext(e.Graphics, this as NDockingPanel);
            foreach (NCaptionButton b in CaptionButtons) renderer.DrawCaptionButton(context, b);
        }

        protected override void OnMouseClick(MouseEventArgs e)
        {
            base.OnMouseClick(e);
            if (e.Y >= CaptionHeight) return;
            PlaceButtons();
            NCaptionButton hit = CaptionButtons.FirstOrDefault(b => b.Bounds.Contains(e.Location));
            if (hit == null) return;
            if (hit.ID == CloseButtonId) Close();
            else CaptionButtonClicked?.Invoke(this, new CaptionEventArgs(hit.ID));
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            NCaptionButton hit = e.Y < CaptionHeight ? CaptionButtons.FirstOrDefault(b => b.Bounds.Contains(e.Location)) : null;
            if (hit == _tipButton) return;
            _tipButton = hit;
            _tip.SetToolTip(this, hit?.TooltipText ?? string.Empty);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) _tip.Dispose();
            base.Dispose(disposing);
        }
    }

    public class NDockingPanelPermissions
    {
        public bool Editable { get; set; } = true;
        public bool AllowAutoHide { get; set; } = true;
        public bool AllowDock { get; set; } = true;
        public bool AllowFloat { get; set; } = true;
        public bool AllowHide { get; set; } = true;
        public bool AllowMaximize { get; set; } = true;
    }

    public class NDockedState
    {
        internal NDockedState(NDockingPanel panel) { _panel = panel; }

        private readonly NDockingPanel _panel;

        /// <summary>The state the panel has, or had before it was hidden.</summary>
        public DockState State
        {
            get { return _panel.DockState == DockState.Hidden ? _panel.StateBeforeHide : _panel.DockState; }
        }
    }

    /// <summary>What a layout file keeps of a panel.</summary>
    public class NDockingPanelData
    {
        public string Key { get; set; }
        public int Index { get; set; }
        public int ParentZoneID { get; set; }
        public DockState State { get; set; }
        public string Text { get; set; }
    }

    public class NDockingPanel : NCaptionPanel, INDockZoneChild
    {
        private DockState _state = DockState.Hidden;
        private NDockingPanelHost _restoreHost;

        public NDockingPanel()
        {
            DockedState = new NDockedState(this);
        }

        /// <summary>Raised each time the panel is docked into a host.</summary>
        public event PanelEventHandler AfterDock;

        public string Key { get; set; }
        public NDockingPanelPermissions Permissions { get; } = new NDockingPanelPermissions();
        public NDockedState DockedState { get; }
        public DockState DockState { get { return _state; } }
        internal DockState StateBeforeHide { get; private set; } = DockState.Docked;
        internal NDockingPanelHost Host { get; set; }
        internal NDockManager Manager { get; set; }

        /// <summary>The control that holds the panel on screen.</summary>
        public Control ContainerPanel { get { return (Control)Host ?? this; } }

        /// <summary>The host the panel is docked in; setting it moves the panel there (Nothing undocks it).</summary>
        public INDockZone ParentZone
        {
            get { return Host; }
            set
            {
                if (value == null)
                {
                    if (Host == null) return;
                    _restoreHost = Host;
                    Host.RemovePanel(this);
                    return;
                }
                value.AddChild(this);
            }
        }

        internal override int CaptionHeight
        {
            get { return Manager != null ? Manager.CaptionStyle.Height : base.CaptionHeight; }
        }

        internal override NDockingFrameworkRenderer Renderer { get { return Manager?.Renderer; } }
        internal override bool Active { get { return Manager != null && Manager.ActivePanel == this; } }
        internal override bool Closable { get { return Permissions.AllowHide; } }

        internal void SetState(DockState state)
        {
            if (state == DockState.Hidden && _state != DockState.Hidden) StateBeforeHide = _state;
            _state = state;
        }

        internal void RaiseAfterDock()
        {
            AfterDock?.Invoke(this, new PanelEventArgs(this));
            Manager?.OnAfterPanelDock(this);
        }

        /// <summary>Docks the panel into the zone as a tab (Fill) or beside it.</summary>
        public void PerformDock(INDockZone zone)
        {
            PerformDock(zone, DockStyle.Fill);
        }

        public void PerformDock(INDockZone zone, DockStyle style)
        {
            if (zone == null) return;
            if (style == DockStyle.Fill || style == DockStyle.None)
            {
                zone.AddChild(this);
                return;
            }
            Orientation wanted = style == DockStyle.Left || style == DockStyle.Right ? Orientation.Horizontal : Orientation.Vertical;
            bool atStart = style == DockStyle.Left || style == DockStyle.Top;
            if (Host != null && Host.Panels.Count == 1 && (Host == zone || Host.Parent == zone))
            {
                // docking beside its own place: take the panel out of its host first
                NDockingPanelHost old = Host;
                if (old == zone) zone = old.ParentZone;
                old.RemovePanel(this);
                (old.Parent as NDockZone)?.RemoveChild(old);
            }
            var host = new NDockingPanelHost();
            var target = zone as NDockZone;
            if (target != null)
            {
                if (target.ChildList.Count(c => c != host) <= 1) target.Orientation = wanted;
                if (target.Orientation != wanted)
                {
                    var inner = new NDockZone(target.Orientation);
                    foreach (Control c in target.ChildList.ToArray()) inner.AddChild((INDockZoneChild)c);
                    target.Orientation = wanted;
                    target.AddChild(inner);
                }
                target.InsertChild(atStart ? 0 : target.ChildList.Count, host);
            }
            else
            {
                var beside = (NDockingPanelHost)zone;
                var parent = beside.Parent as NDockZone;
                if (parent == null) return;
                int index = parent.ChildList.IndexOf(beside);
                if (parent.Orientation == wanted || parent.ChildList.Count == 1)
                {
                    parent.Orientation = wanted;
                    parent.InsertChild(atStart ? index : index + 1, host);
                }
                else
                {
                    var pair = new NDockZone(wanted);
                    parent.InsertChild(index, pair);
                    pair.AddChild(beside);
                    pair.InsertChild(atStart ? 0 : 1, host);
                }
            }
            host.AddChild(this);
        }

        /// <summary>Shows the panel again where it was, or at the end of the manager's root zone.</summary>
        public override void Display()
        {
            if (Host != null && Host.Manager == null) ParentZone = null;
            if (Host == null)
            {
                NDockingPanelHost restore = _restoreHost;
                _restoreHost = null;
                if (restore != null && restore.Manager == Manager && Manager != null) restore.AddChild(this);
                else if (Manager != null) Manager.RootContainer.RootZone.AddChild(this);
            }
            SetState(DockState.Docked);
            Visible = true;
            Host?.Select(this);
            Manager?.Relayout();
        }

        /// <summary>Hides the panel; it keeps its place for Display.</summary>
        public override void Close()
        {
            SetState(DockState.Hidden);
            Host?.Relayout();
            Manager?.Relayout();
            base.Close();
        }

        /// <summary>The panel's data as a layout file keeps it.</summary>
        public object GetSerializationData()
        {
            return new NDockingPanelData
            {
                Key = Key,
                Index = Manager != null ? Manager.Panels.IndexOf(this) : 0,
                ParentZoneID = Manager != null && Host != null ? Manager.IdOf(Host) : 0,
                State = _state,
                Text = Text
            };
        }

        protected override void OnTextChanged(EventArgs e)
        {
            base.OnTextChanged(e);
            Host?.Retitle(this);
        }

        protected override void OnEnter(EventArgs e)
        {
            base.OnEnter(e);
            Manager?.Activate(this);
        }
    }

    /// <summary>The control filling the manager's form that holds the root zone.</summary>
    public class NDockingRootContainer : Panel
    {
        internal NDockingRootContainer(NDockManager manager)
        {
            Dock = DockStyle.Fill;
            RootZone = new NDockZone(Orientation.Horizontal) { Dock = DockStyle.Fill, RootManager = manager };
            Controls.Add(RootZone);
        }

        public NDockZone RootZone { get; }
    }

    public class NDockingPanelCollection : IEnumerable
    {
        private readonly List<NDockingPanel> _list = new List<NDockingPanel>();

        public int Count { get { return _list.Count; } }
        public NDockingPanel this[int index] { get { return _list[index]; } }
        public int IndexOf(NDockingPanel panel) { return _list.IndexOf(panel); }
        public bool Contains(NDockingPanel panel) { return _list.Contains(panel); }
        public IEnumerator GetEnumerator() { return _list.ToArray().GetEnumerator(); }

        internal void Add(NDockingPanel panel)
        {
            if (!_list.Contains(panel)) _list.Add(panel);
        }

        internal IEnumerable<NDockingPanel> Items { get { return _list; } }
    }

    public class NCaptionStyle
    {
        private readonly NDockManager _owner;
        private int _height = 20;

        internal NCaptionStyle(NDockManager owner) { _owner = owner; }

        public bool AutomaticHeight { get; set; } = true;
        public GripperVisibility GripperVisibility { get; set; }

        public int Height
        {
            get { return _height; }
            set
            {
                _height = value;
                foreach (NDockingPanel p in _owner.Panels.Items) p.Padding = new Padding(0, value, 0, 0);
            }
        }
    }

    public class NDocumentStyle
    {
        /// <summary>
        /// Only stored in this stub: panels are laid out the same way whatever its value. In the
        /// library, turning it on gives the framework a document area with documents shown as tabs.
        /// </summary>
        public bool DocumentViewEnabled { get; set; }
    }

    /// <summary>A docking command the manager offers on its panels.</summary>
    public class NDockingFrameworkCommand
    {
        public NDockingFrameworkCommand(int id, string text)
        {
            ID = id;
            Text = text;
        }

        public int ID { get; }
        public string Text { get; }
    }

    /// <summary>The manager's docking commands, by ID.</summary>
    public class NDockingFrameworkCommander
    {
        private readonly Dictionary<int, NDockingFrameworkCommand> _commands = new Dictionary<int, NDockingFrameworkCommand>();

        internal NDockingFrameworkCommander()
        {
            string[] names = { "Close", "Float", "Dock", "Auto Hide", "Tile", "Arrange Horizontal", "Arrange Vertical", "Cascade" };
            for (int i = 0; i < names.Length; i++) _commands[i] = new NDockingFrameworkCommand(i, names[i]);
        }

        public NDockingFrameworkCommand GetCommandById(int id)
        {
            NDockingFrameworkCommand command;
            return _commands.TryGetValue(id, out command) ? command : null;
        }

        public void UnregisterCommand(NDockingFrameworkCommand command)
        {
            if (command != null) _commands.Remove(command.ID);
        }
    }

    public class NDockManager : Component, ISupportInitialize
    {
        private Control _form;
        private NDockingPanel _active;
        private readonly NPalette _palette = new NUIPalette();

        static NDockManager()
        {
            Application.AddMessageFilter(new PressFilter());
        }

        public NDockManager()
        {
            RootContainer = new NDockingRootContainer(this);
            CaptionStyle = new NCaptionStyle(this);
        }

        public NDockManager(IContainer container) : this()
        {
            container?.Add(this);
        }

        public event PanelEventHandler PanelActivated;
        public event PanelEventHandler AfterPanelDock;
#pragma warning disable CS0067 // floating and auto-hide are not modelled, so these are never raised
        public event PanelEventHandler AfterPanelFloat;
        public event PanelEventHandler AfterPanelAutoHide;
#pragma warning restore CS0067

        public NDockingRootContainer RootContainer { get; }
        public NDockingPanelCollection Panels { get; } = new NDockingPanelCollection();
        public NCaptionStyle CaptionStyle { get; }
        public NDocumentStyle DocumentStyle { get; } = new NDocumentStyle();
        public NDockingFrameworkCommander Commander { get; } = new NDockingFrameworkCommander();
        public NDockingFrameworkRenderer Renderer { get; set; } = new NDockingFrameworkRenderer();
        /// <summary>
        /// Only stored in this stub: no panel can be dragged out of its place here, so nothing
        /// reads the value. In the library, it sets how far a docked panel must be dragged before
        /// it comes loose.
        /// </summary>
        public int UndockToleranceSize { get; set; }
        public int RootContainerZIndex { get; set; }
        public NPalette Palette { get { return _palette; } }
        public NDockingPanel ActivePanel { get { return _active; } }

        /// <summary>The form (or control) the root container fills.</summary>
        public Control Form
        {
            get { return _form; }
            set
            {
                _form = value;
                if (_form == null) return;
                if (RootContainer.Parent != _form) _form.Controls.Add(RootContainer);
                PlaceRootContainer();
            }
        }

        private void PlaceRootContainer()
        {
            if (_form != null && RootContainer.Parent == _form)
                _form.Controls.SetChildIndex(RootContainer, Math.Max(0, Math.Min(RootContainerZIndex, _form.Controls.Count - 1)));
        }

        /// <summary>
        /// This stub only copies the palette into the manager's own palette, and no drawing code
        /// here reads it, so panel colours stay the system colours. In the library, applying a
        /// palette recolours the docking framework.
        /// </summary>
        public void ApplyPalette(NPalette palette)
        {
            _palette.CopyFrom(palette);
        }

        /// <summary>The panels in the given state, in the order the manager got them.</summary>
        public NDockingPanel[] GetPanels(DockState state)
        {
            return Panels.Items.Where(p => p.DockState == state).ToArray();
        }

        internal void Register(Control control)
        {
            var panel = control as NDockingPanel;
            if (panel != null)
            {
                panel.Manager = this;
                panel.Padding = new Padding(0, CaptionStyle.Height, 0, 0);
                Panels.Add(panel);
                return;
            }
            var host = control as NDockingPanelHost;
            if (host != null)
            {
                foreach (NDockingPanel p in host.Panels) Register(p);
                return;
            }
            var zone = control as NDockZone;
            if (zone != null) foreach (Control c in zone.ChildList) Register(c);
        }

        /// <summary>Makes the panel the active one and brings its tab to the front.</summary>
        internal void Activate(NDockingPanel panel)
        {
            if (panel.Host != null && panel.Host.SelectedPanel != panel) panel.Host.Select(panel);
            if (_active == panel) return;
            NDockingPanel old = _active;
            _active = panel;
            old?.Invalidate();
            panel.Invalidate();
            PanelActivated?.Invoke(this, new PanelEventArgs(panel));
        }

        internal void OnAfterPanelDock(NDockingPanel panel)
        {
            AfterPanelDock?.Invoke(this, new PanelEventArgs(panel));
        }

        internal void Relayout()
        {
            RootContainer.RootZone.Relayout();
        }

        /// <summary>Numbers the zones and hosts of the tree, root zone first (1).</summary>
        internal List<Control> ZoneList()
        {
            var list = new List<Control>();
            var queue = new Queue<Control>();
            queue.Enqueue(RootContainer.RootZone);
            while (queue.Count > 0)
            {
                Control c = queue.Dequeue();
                list.Add(c);
                var zone = c as NDockZone;
                if (zone != null) foreach (Control child in zone.ChildList) queue.Enqueue(child);
            }
            return list;
        }

        internal int IdOf(Control zoneOrHost)
        {
            return ZoneList().IndexOf(zoneOrHost) + 1;
        }

        public void BeginInit() { }

        /// <summary>
        /// A mouse button pressed anywhere inside a panel (its caption or any control in it)
        /// activates that panel, and each panel holding it, before the control gets the press.
        /// </summary>
        private sealed class PressFilter : IMessageFilter
        {
            private const int WM_LBUTTONDOWN = 0x201, WM_RBUTTONDOWN = 0x204, WM_MBUTTONDOWN = 0x207;

            public bool PreFilterMessage(ref Message m)
            {
                if (m.Msg != WM_LBUTTONDOWN && m.Msg != WM_RBUTTONDOWN && m.Msg != WM_MBUTTONDOWN) return false;
                for (Control c = Control.FromChildHandle(m.HWnd); c != null; c = c.Parent)
                {
                    var panel = c as NDockingPanel;
                    panel?.Manager?.Activate(panel);
                }
                return false;
            }
        }

        public void EndInit()
        {
            PlaceRootContainer();
            Relayout();
        }
    }
}
