// Stand-in for the Nevron UI suite, written from the project's callers (no registry serves it).
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Nevron.UI;

namespace Nevron.UI.WinForm.Controls
{
    /// <summary>The colours a control or a form is painted with; Changed tells the owner.</summary>
    public class NPalette
    {
        private readonly Dictionary<string, Color> _colors = new Dictionary<string, Color>();
        private ColorScheme _scheme = ColorScheme.Custom;
        private ColorScheme _baseScheme = ColorScheme.Custom;
        private BlendStyle _blendStyle = BlendStyle.Gradient;

        public NPalette()
        {
            _colors["Border"] = SystemColors.ControlDark;
            _colors["Caption"] = SystemColors.ActiveCaption;
            _colors["CaptionText"] = SystemColors.ActiveCaptionText;
            _colors["CheckedDark"] = SystemColors.ControlDark;
            _colors["CheckedLight"] = SystemColors.ControlLight;
            _colors["Control"] = SystemColors.Control;
            _colors["ControlBorder"] = SystemColors.ControlDark;
            _colors["ControlDark"] = SystemColors.ControlDark;
            _colors["ControlLight"] = SystemColors.ControlLight;
            _colors["ControlText"] = SystemColors.ControlText;
            _colors["Highlight"] = SystemColors.Highlight;
            _colors["HighlightDark"] = SystemColors.Highlight;
            _colors["HighlightLight"] = SystemColors.Highlight;
            _colors["HighlightText"] = SystemColors.HighlightText;
            _colors["Menu"] = SystemColors.Menu;
            _colors["MenuText"] = SystemColors.MenuText;
            _colors["PressedDark"] = SystemColors.ControlDarkDark;
            _colors["PressedLight"] = SystemColors.ControlDark;
            _colors["SecondaryBorder"] = SystemColors.ControlDark;
            _colors["SelectedBorder"] = SystemColors.Highlight;
            _colors["Window"] = SystemColors.Window;
            _colors["WindowText"] = SystemColors.WindowText;
        }

        public event EventHandler Changed;

        public ColorScheme Scheme { get { return _scheme; } set { _scheme = value; OnChanged(); } }
        public ColorScheme BaseScheme { get { return _baseScheme; } set { _baseScheme = value; OnChanged(); } }
        public BlendStyle BlendStyle { get { return _blendStyle; } set { _blendStyle = value; OnChanged(); } }
        public Color Border { get { return _colors["Border"]; } set { _colors["Border"] = value; OnChanged(); } }
        public Color Caption { get { return _colors["Caption"]; } set { _colors["Caption"] = value; OnChanged(); } }
        public Color CaptionText { get { return _colors["CaptionText"]; } set { _colors["CaptionText"] = value; OnChanged(); } }
        public Color CheckedDark { get { return _colors["CheckedDark"]; } set { _colors["CheckedDark"] = value; OnChanged(); } }
        public Color CheckedLight { get { return _colors["CheckedLight"]; } set { _colors["CheckedLight"] = value; OnChanged(); } }
        public Color Control { get { return _colors["Control"]; } set { _colors["Control"] = value; OnChanged(); } }
        public Color ControlBorder { get { return _colors["ControlBorder"]; } set { _colors["ControlBorder"] = value; OnChanged(); } }
        public Color ControlDark { get { return _colors["ControlDark"]; } set { _colors["ControlDark"] = value; OnChanged(); } }
        public Color ControlLight { get { return _colors["ControlLight"]; } set { _colors["ControlLight"] = value; OnChanged(); } }
        public Color ControlText { get { return _colors["ControlText"]; } set { _colors["ControlText"] = value; OnChanged(); } }
        public Color Highlight { get { return _colors["Highlight"]; } set { _colors["Highlight"] = value; OnChanged(); } }
        public Color HighlightDark { get { return _colors["HighlightDark"]; } set { _colors["HighlightDark"] = value; OnChanged(); } }
        public Color HighlightLight { get { return _colors["HighlightLight"]; } set { _colors["HighlightLight"] = value; OnChanged(); } }
        public Color HighlightText { get { return _colors["HighlightText"]; } set { _colors["HighlightText"] = value; OnChanged(); } }
        public Color Menu { get { return _colors["Menu"]; } set { _colors["Menu"] = value; OnChanged(); } }
        public Color MenuText { get { return _colors["MenuText"]; } set { _colors["MenuText"] = value; OnChanged(); } }
        public Color PressedDark { get { return _colors["PressedDark"]; } set { _colors["PressedDark"] = value; OnChanged(); } }
        public Color PressedLight { get { return _colors["PressedLight"]; } set { _colors["PressedLight"] = value; OnChanged(); } }
        public Color SecondaryBorder { get { return _colors["SecondaryBorder"]; } set { _colors["SecondaryBorder"] = value; OnChanged(); } }
        public Color SelectedBorder { get { return _colors["SelectedBorder"]; } set { _colors["SelectedBorder"] = value; OnChanged(); } }
        public Color Window { get { return _colors["Window"]; } set { _colors["Window"] = value; OnChanged(); } }
        public Color WindowText { get { return _colors["WindowText"]; } set { _colors["WindowText"] = value; OnChanged(); } }

        /// <summary>Takes over every colour and style of the given palette.</summary>
        public void CopyFrom(NPalette other)
        {
            if (other == null || other == this) return;
            foreach (var kv in other._colors) _colors[kv.Key] = kv.Value;
            _scheme = other._scheme;
            _baseScheme = other._baseScheme;
            _blendStyle = other._blendStyle;
            OnChanged();
        }

        /// <summary>Lets the user edit the palette's colours; they are kept only on OK.</summary>
        public DialogResult ShowEditor()
        {
            var copy = new NPalette();
            copy.CopyFrom(this);
            using (var form = new Form())
            using (var grid = new PropertyGrid())
            {
                var ok = new Button { Text = "OK", DialogResult = DialogResult.OK, Dock = DockStyle.Bottom };
                var cancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel, Dock = DockStyle.Bottom };
                grid.Dock = DockStyle.Fill;
                grid.SelectedObject = copy;
                form.Text = "Palette";
                form.Size = new Size(360, 480);
                form.StartPosition = FormStartPosition.CenterParent;
                form.Controls.Add(grid);
                form.Controls.Add(cancel);
                form.Controls.Add(ok);
                form.AcceptButton = ok;
                form.CancelButton = cancel;
                DialogResult result = form.ShowDialog();
                if (result == DialogResult.OK) CopyFrom(copy);
                return result;
            }
        }

        protected void OnChanged()
        {
            Changed?.Invoke(this, EventArgs.Empty);
        }

        /// <summary>A palette colour that a control can show (fully opaque).</summary>
        internal static bool Usable(Color c)
        {
            return !c.IsEmpty && c.A == 255;
        }
    }

    public class NUIPalette : NPalette
    {
    }

    /// <summary>A control that keeps its own palette and takes another one on ApplyPalette.</summary>
    public interface INPaletteProvider
    {
        NPalette Palette { get; }
        PaletteInheritance PaletteInheritance { get; set; }
        void ApplyPalette(NPalette palette);
    }
}
