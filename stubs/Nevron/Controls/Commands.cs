// Stand-in for the Nevron UI suite, written from the project's callers (no registry serves it).
// A command is shown by the menu bars and toolbars that hold it as Windows Forms tool strip items;
// its Click fires when such an item is clicked or when its shortcut is pressed on the form.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
    public delegate void CommandEventHandler(object sender, CommandEventArgs e);

    public class CommandEventArgs : EventArgs
    {
        public CommandEventArgs(NCommand command) { Command = command; }
        public NCommand Command { get; }
    }

    /// <summary>A key with its modifiers, e.g. Ctrl+Shift+0.</summary>
    public class NShortcut
    {
        public NShortcut(Keys key, Keys modifiers)
        {
            Key = key;
            Modifiers = modifiers;
        }

        public Keys Key { get; }
        public Keys Modifiers { get; }
        public Keys KeyData { get { return Key | Modifiers; } }

        public override string ToString()
        {
            return new KeysConverter().ConvertToString(KeyData);
        }
    }

    public class NImageInfo
    {
        internal event EventHandler Changed;

        private Image _image;

        public Image Image { get { return _image; } set { _image = value; Changed?.Invoke(this, EventArgs.Empty); } }
    }

    /// <summary>What a command shows: its text, image, tooltip and shortcut.</summary>
    public class NCommandProperties
    {
        private string _text = string.Empty;
        private bool _visible = true;
        private string _tooltipText = string.Empty;
        private NShortcut _shortcut;
        private CommandStyle _style = CommandStyle.Default;
        private bool _showText = true;

        public NCommandProperties()
        {
            ImageInfo.Changed += (s, e) => OnChanged();
        }

        internal event EventHandler Changed;

        public string Text { get { return _text; } set { _text = value ?? string.Empty; OnChanged(); } }
        public object Tag { get; set; }
        public NImageInfo ImageInfo { get; } = new NImageInfo();
        public NShortcut Shortcut { get { return _shortcut; } set { _shortcut = value; OnChanged(); } }
        public bool Visible { get { return _visible; } set { _visible = value; OnChanged(); } }
        public string TooltipText { get { return _tooltipText; } set { _tooltipText = value ?? string.Empty; OnChanged(); } }
        public string TooltipHeading { get; set; }
        public CommandStyle Style { get { return _style; } set { _style = value; OnChanged(); } }
        public bool ShowText { get { return _showText; } set { _showText = value; OnChanged(); } }
        public ShowArrowStyle ShowArrowStyle { get; set; }
        public DropDownBehavior DropDownBehavior { get; set; }

        internal NCommandProperties Copy()
        {
            var copy = (NCommandProperties)MemberwiseClone();
            copy.Changed = null;
            return copy;
        }

        private void OnChanged()
        {
            Changed?.Invoke(this, EventArgs.Empty);
        }
    }

    /// <summary>The commands of a toolbar or the sub-commands of a command.</summary>
    public class NCommandCollection : IEnumerable
    {
        private readonly List<NCommand> _list = new List<NCommand>();
        private readonly Action _changed;

        internal NCommandCollection(Action changed) { _changed = changed; }

        public int Count { get { return _list.Count; } }

        public NCommand this[int index] { get { return _list[index]; } }

        public int Add(NCommand command)
        {
            _list.Add(command);
            _changed();
            return _list.Count - 1;
        }

        public void AddRange(NCommand[] commands)
        {
            _list.AddRange(commands);
            _changed();
        }

        public void Insert(int index, NCommand command)
        {
            _list.Remove(command);
            _list.Insert(Math.Min(index, _list.Count), command);
            _changed();
        }

        public void Remove(NCommand command)
        {
            if (_list.Remove(command)) _changed();
        }

        public void RemoveAt(int index)
        {
            _list.RemoveAt(index);
            _changed();
        }

        public void Clear()
        {
            _list.Clear();
            _changed();
        }

        public bool Contains(NCommand command) { return _list.Contains(command); }
        public int IndexOf(NCommand command) { return _list.IndexOf(command); }
        public IEnumerator GetEnumerator() { return _list.ToArray().GetEnumerator(); }

        internal IEnumerable<NCommand> Items { get { return _list; } }
    }

    public class NCommand : Component
    {
        private readonly List<ToolStripItem> _views = new List<ToolStripItem>();
        private NCommandProperties _properties;
        private bool _checked;
        private bool _enabled = true;

        public NCommand() : this(new NCommandProperties()) { }

        /// <summary>A command taking over a copy of the given properties.</summary>
        public NCommand(NCommandProperties properties)
        {
            _properties = properties.Copy();
            _properties.Changed += (s, e) => UpdateViews();
            Commands = new NCommandCollection(RebuildViews);
        }

        public event CommandEventHandler Click;

        public NCommandProperties Properties { get { return _properties; } }
        public NCommandCollection Commands { get; }

        public bool Checked { get { return _checked; } set { _checked = value; UpdateViews(); } }
        public bool Enabled { get { return _enabled; } set { _enabled = value; UpdateViews(); } }

        /// <summary>Raises Click as a user's click would.</summary>
        public void PerformClick()
        {
            if (_enabled) Click?.Invoke(this, new CommandEventArgs(this));
        }

        /// <summary>Finds the enabled command for the keys among this command and its sub-commands and clicks it.</summary>
        internal bool ProcessShortcut(Keys keyData)
        {
            if (!_enabled) return false;
            if (_properties.Shortcut != null && _properties.Shortcut.KeyData == keyData)
            {
                PerformClick();
                return true;
            }
            foreach (NCommand c in Commands.Items)
                if (c.ProcessShortcut(keyData)) return true;
            return false;
        }

        /// <summary>Makes the item that shows this command in a menu (inMenu) or on a toolbar.</summary>
        internal ToolStripItem CreateView(bool inMenu)
        {
            ToolStripItem item;
            if (inMenu)
            {
                var mi = new ToolStripMenuItem();
                mi.Click += (s, e) => { if (Commands.Count == 0) PerformClick(); };
                item = mi;
            }
            else if (Commands.Count > 0 && _properties.DropDownBehavior == DropDownBehavior.ArrowOnly)
            {
                var sb = new ToolStripSplitButton();
                sb.ButtonClick += (s, e) => PerformClick();
                item = sb;
            }
            else if (Commands.Count > 0)
            {
                item = new ToolStripDropDownButton();
            }
            else
            {
                var b = new ToolStripButton();
                b.Click += (s, e) => PerformClick();
                item = b;
            }
            item.Tag = this;
            item.Disposed += (s, e) => _views.Remove((ToolStripItem)s);
            _views.Add(item);
            FillDropDown(item);
            UpdateView(item);
            return item;
        }

        private void FillDropDown(ToolStripItem item)
        {
            var dd = item as ToolStripDropDownItem;
            if (dd == null) return;
            foreach (ToolStripItem old in new ArrayList(dd.DropDownItems)) old.Dispose();
            dd.DropDownItems.Clear();
            foreach (NCommand c in Commands.Items) dd.DropDownItems.Add(c.CreateView(true));
        }

        private void RebuildViews()
        {
            foreach (ToolStripItem item in _views.ToArray())
            {
                bool needsDropDown = Commands.Count > 0;
                bool isMenuItem = item is ToolStripMenuItem;
                if (!isMenuItem && needsDropDown != item is ToolStripDropDownItem)
                {
                    ReplaceView(item);
                    continue;
                }
                FillDropDown(item);
            }
        }

        /// <summary>Swaps a toolbar button for a drop-down button (or back) when sub-commands come or go.</summary>
        private void ReplaceView(ToolStripItem item)
        {
            ToolStrip owner = item.Owner;
            if (owner == null) return;
            int index = owner.Items.IndexOf(item);
            ToolStripItem replacement = CreateView(false);
            owner.Items.Insert(index, replacement);
            item.Dispose();
        }

        private void UpdateViews()
        {
            foreach (ToolStripItem item in _views.ToArray()) UpdateView(item);
        }

        private void UpdateView(ToolStripItem item)
        {
            item.Text = _properties.Text;
            item.Image = _properties.ImageInfo.Image;
            item.Visible = _properties.Visible;
            item.Enabled = _enabled;
            item.ToolTipText = _properties.TooltipText;
            item.AutoToolTip = !(item is ToolStripMenuItem);
            bool showText = _properties.ShowText && _properties.Style != CommandStyle.ImageOnly;
            bool showImage = _properties.ImageInfo.Image != null && _properties.Style != CommandStyle.TextOnly;
            item.DisplayStyle = showText && showImage ? ToolStripItemDisplayStyle.ImageAndText
                : showImage ? ToolStripItemDisplayStyle.Image : ToolStripItemDisplayStyle.Text;
            var mi = item as ToolStripMenuItem;
            if (mi != null)
            {
                mi.Checked = _checked;
                mi.ShortcutKeyDisplayString = _properties.Shortcut?.ToString();
                mi.ShowShortcutKeys = _properties.Shortcut != null;
            }
            var b = item as ToolStripButton;
            if (b != null) b.Checked = _checked;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
                foreach (ToolStripItem item in _views.ToArray()) item.Dispose();
            base.Dispose(disposing);
        }
    }

    /// <summary>A tool strip showing its commands as buttons and drop-downs.</summary>
    public class NToolbar : ToolStrip, ISupportInitialize
    {
        public NToolbar()
        {
            Commands = new NCommandCollection(Rebuild);
        }

        public NCommandCollection Commands { get; }
        public bool HasGripper
        {
            get { return GripStyle == ToolStripGripStyle.Visible; }
            set { GripStyle = value ? ToolStripGripStyle.Visible : ToolStripGripStyle.Hidden; }
        }
        public bool ShowTooltips { get { return ShowItemToolTips; } set { ShowItemToolTips = value; } }
        public CommandStyle DefaultCommandStyle { get; set; }
        public BackgroundType BackgroundType { get; set; }
        public bool AllowDelete { get; set; }
        public bool AllowHide { get; set; }
        public bool AllowRename { get; set; }
        public bool AllowReset { get; set; }
        public bool Moveable { get; set; }

        protected virtual bool ShowsMenus { get { return false; } }

        /// <summary>Finds the enabled command for the keys and clicks it.</summary>
        internal bool ProcessShortcut(Keys keyData)
        {
            foreach (NCommand c in Commands.Items)
                if (c.ProcessShortcut(keyData)) return true;
            return false;
        }

        private void Rebuild()
        {
            SuspendLayout();
            foreach (ToolStripItem old in new ArrayList(Items)) old.Dispose();
            Items.Clear();
            foreach (NCommand c in Commands.Items) Items.Add(c.CreateView(ShowsMenus));
            ResumeLayout();
        }

        public void BeginInit() { }
        public void EndInit() { }
    }

    /// <summary>A toolbar that a command bars manager places on its control.</summary>
    public class NDockingToolbar : NToolbar
    {
        public int RowIndex { get; set; }
        public int PrefferedRowIndex { get; set; }
        public Point DefaultLocation { get; set; }
        public bool CanDock { get; set; } = true;
        public bool CanDockBottom { get; set; } = true;
        public bool CanDockLeft { get; set; } = true;
        public bool CanDockRight { get; set; } = true;
        public bool CanDockTop { get; set; } = true;
        public bool CanFloat { get; set; } = true;
        public bool AutoDropDownDelay { get; set; }
        public bool HasPendantCommand { get; set; }
    }

    /// <summary>A toolbar showing its commands as a menu.</summary>
    public class NMenuBar : NDockingToolbar
    {
        public NMenuBar()
        {
            GripStyle = ToolStripGripStyle.Hidden;
        }

        protected override bool ShowsMenus { get { return true; } }
    }

    /// <summary>The toolbars of a command bars manager.</summary>
    public class NToolbarCollection : IEnumerable
    {
        private readonly List<NDockingToolbar> _list = new List<NDockingToolbar>();
        private readonly NCommandBarsManager _owner;

        internal NToolbarCollection(NCommandBarsManager owner) { _owner = owner; }

        public int Count { get { return _list.Count; } }
        public NDockingToolbar this[int index] { get { return _list[index]; } }

        public int Add(NDockingToolbar toolbar)
        {
            _list.Add(toolbar);
            _owner.Arrange();
            return _list.Count - 1;
        }

        public void AddRange(NDockingToolbar[] toolbars)
        {
            _list.AddRange(toolbars);
            _owner.Arrange();
        }

        public void Remove(NDockingToolbar toolbar)
        {
            _list.Remove(toolbar);
            toolbar.Parent?.Controls.Remove(toolbar);
            _owner.Arrange();
        }

        public IEnumerator GetEnumerator() { return _list.ToArray().GetEnumerator(); }
        internal IEnumerable<NDockingToolbar> Items { get { return _list; } }
    }

    /// <summary>Places its toolbars at the top of its parent control, menu bars first, and handles
    /// the shortcuts of their commands on the parent's form.</summary>
    public class NCommandBarsManager : Component, ISupportInitialize
    {
        private Control _parent;
        private Panel _area;
        private Form _keyForm;

        public NCommandBarsManager()
        {
            Toolbars = new NToolbarCollection(this);
        }

        public NCommandBarsManager(IContainer container) : this()
        {
            container?.Add(this);
        }

        public NToolbarCollection Toolbars { get; }
        public bool AllowCustomize { get; set; } = true;

        public Control ParentControl
        {
            get { return _parent; }
            set
            {
                if (_parent != null) _parent.ControlAdded -= ParentControlAdded;
                _parent = value;
                if (_parent != null)
                {
                    _parent.ControlAdded += ParentControlAdded;
                    _parent.HandleCreated += (s, e) => HookKeys();
                }
                Arrange();
                HookKeys();
            }
        }

        /// <summary>Clicks the command whose shortcut the keys are; True when one was found.</summary>
        internal bool ProcessShortcut(Keys keyData)
        {
            if (keyData == Keys.None) return false;
            foreach (NDockingToolbar t in Toolbars.Items)
                if (t.ProcessShortcut(keyData)) return true;
            return false;
        }

        /// <summary>Stacks the toolbars in the area at the top of the parent: menu bars first, then by row.</summary>
        internal void Arrange()
        {
            if (_parent == null) return;
            if (_area == null)
            {
                _area = new Panel { Dock = DockStyle.Top, Height = 0 };
                _area.Layout += (s, e) => FitArea();
                _parent.Controls.Add(_area);
            }
            List<NDockingToolbar> ordered = Toolbars.Items
                .OrderBy(t => t is NMenuBar ? 0 : 1).ThenBy(t => t.RowIndex).ToList();
            _area.SuspendLayout();
            for (int i = 0; i < ordered.Count; i++)
            {
                NDockingToolbar t = ordered[i];
                t.Dock = DockStyle.Top;
                if (t.Parent != _area)
                {
                    _area.Controls.Add(t);
                    t.SizeChanged += (s, e) => FitArea();
                    t.VisibleChanged += (s, e) => FitArea();
                }
            }
            // the control last in the collection is docked first, so the first toolbar goes last
            for (int i = 0; i < ordered.Count; i++) _area.Controls.SetChildIndex(ordered[i], ordered.Count - 1 - i);
            _area.ResumeLayout();
            FitArea();
            KeepAreaOutermost();
        }

        private void FitArea()
        {
            int height = Toolbars.Items.Where(t => t.Parent == _area && t.Visible).Sum(t => t.Height);
            if (_area.Height != height) _area.Height = height;
        }

        /// <summary>The toolbar area is docked before the parent's other controls, so it stays on top.</summary>
        private void KeepAreaOutermost()
        {
            if (_area != null && _area.Parent == _parent)
                _parent.Controls.SetChildIndex(_area, _parent.Controls.Count - 1);
        }

        private void ParentControlAdded(object sender, ControlEventArgs e)
        {
            if (e.Control != _area) KeepAreaOutermost();
        }

        private void HookKeys()
        {
            Form form = _parent as Form ?? _parent?.FindForm();
            if (form == null || form == _keyForm) return;
            _keyForm = form;
            var nform = form as NForm;
            if (nform != null)
            {
                nform.AddCommandBars(this);
                return;
            }
            form.KeyPreview = true;
            form.KeyDown += (s, e) =>
            {
                if (ProcessShortcut(e.KeyData))
                {
                    e.Handled = true;
                    e.SuppressKeyPress = true;
                }
            };
        }

        public void BeginInit() { }
        public void EndInit() { Arrange(); }
    }
}
