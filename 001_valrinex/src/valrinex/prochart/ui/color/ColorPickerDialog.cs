/*
 * Lets the user pick a custom colour for one colour slot of an indicator and applies it when OK is
 * pressed. The caller must call SetValues with a ColorIndexPicker before OK is pressed. SetColor
 * can seed the starting colour. The swatch's colour reaches the dialog's currentColor through
 * UpdateColor, and the sample square repaints from currentColor. On OK, the colour is pushed to
 * the index picker, then to the indicator, and the chart is repainted. Both buttons only hide the
 * dialog, so the same instance can be reused.
 */
using System;
using ILOG.J2CsMapping.Collections;
using ILOG.J2CsMapping.Extensions;
using ILOG.J2CsMapping.NamingConvention;
using ILOG.J2CsMapping.Reflection;
using ILOG.J2CsMapping.Text;
using ILOG.J2CsMapping.Util;
using valrinex.prochart.studies;
using Color = net.awt.Color;
using Component = net.awt.AWTComponent;
using Dimension = net.awt.Dimension;
using Graphics = net.awt.Graphics;
using BorderLayout = net.awt.BorderLayout;
using LayoutManager = net.awt.LayoutManager;
using FlowLayout = net.awt.FlowLayout;
using MouseAdapter = net.awt.events.MouseAdapter;
using ActionEvent = net.awt.events.ActionEvent;
using MouseEvent = net.awt.events.MouseEvent;
using WindowEvent = net.awt.events.WindowEvent;
using ActionListener = net.awt.events.ActionListener;
using JComponent = net.swing.JComponent;
using JDialog = net.swing.JDialog;
using JPanel = net.swing.JPanel;
using JButton = net.swing.JButton;
using JFrame = net.swing.JFrame;

namespace valrinex.prochart.ui.color
{	
	[Serializable]
	public class ColorPickerDialog:JDialog,ActionListener
	{
        /// <summary>
        /// Runs first in the constructor so the swatch, buttons and size exist before the layout
        /// code uses them. The starting colour is blue, and the fixed 200x220 size is what
        /// GetPreferredSize returns.
        /// </summary>
        private void  InitBlock()
        {
            colorSwatch = new ColorSwatch();
            okButton = new JButton(Strings.GetString("CustomColors.done"));
            cancelButton = new JButton(Strings.GetString("CustomColors.cancel"));
            currentColor = Color.blue;
            studyColorIndex = 0;
            size = new Dimension(200, 220);
        }

		private ChartPanel chart;
		internal ColorSwatch colorSwatch;
		internal JPanel bottomPanel;
		private JComponent sampleColor;
		internal JButton okButton;
		internal JButton cancelButton;
		internal Indicator indicator;
		internal ColorIndexPicker indexPicker;
		internal Color currentColor;
		internal int studyColorIndex;
		internal StyleConstants styleConstants;
        public ColorPickerDialog(StyleConstants styleConstants_0)
            : base(new JFrame(), Strings.GetString("CustomColors.title"), true)
        {
            InitBlock();
            this.styleConstants = styleConstants_0;
            SetBackground(styleConstants_0.backgroundColor);
            // Gives the swatch a reference back to this dialog.
            colorSwatch.parent = this;
            GetContentPane().SetLayout(new BorderLayout());
            FlowLayout center = new FlowLayout();

            center.SetHgap(0);
            center.SetVgap(0);
            LightweightContainer colorSwatchContainer = new LightweightContainer(new FlowLayout());
            colorSwatchContainer.Insets().top = (10);
            colorSwatchContainer.Add(colorSwatch);
            GetContentPane().Add(colorSwatchContainer, BorderLayout.NORTH);
            bottomPanel = new JPanel(new FlowLayout(FlowLayout.RIGHT));
            // A 30x30 square that paints currentColor, placed to the left of the buttons in the
            // right-aligned bottom row.
            sampleColor = new AnonymousClassJComponent(null, this);
            bottomPanel.Add(sampleColor);
            bottomPanel.Add(cancelButton);
            bottomPanel.Add(okButton);
            GetContentPane().Add(bottomPanel);

            cancelButton.AddActionListener(this);
            okButton.AddActionListener(this);
            Pack();
            SetResizable(false);
            SetModal(true);
        }
		/// <summary>
		/// Must run before OK is pressed, because ActionPerformed calls indexPicker without a null
		/// check. Chart and indicator may be null; OK then only updates the picker.
		/// </summary>
		public void  SetValues(ColorIndexPicker indexPicker_0)
		{
			this.indexPicker = indexPicker_0;
			this.indicator = indexPicker_0.indicator;
			this.studyColorIndex = indexPicker_0.studyColorNumber;
			this.chart = indexPicker_0.chart;
		}
		
		/// <summary>
		/// Copies the swatch's colour into currentColor, which is the value OK applies, and
		/// repaints only the sample square.
		/// </summary>
		internal void  UpdateColor()
		{
			this.currentColor = colorSwatch.currentColor;
			this.sampleColor.Repaint();
		}
		
		/// <summary>
		/// Sets the swatch and currentColor together, so the swatch, the sample and what OK applies
		/// all start from the same colour.
		/// </summary>
		public void  SetColor(Color c)
		{
			colorSwatch.currentColor = c;
			this.currentColor = c;
			this.Repaint();
		}
		
		internal Dimension size;
		
		override public Dimension GetPreferredSize()
		{
			return this.size;
		}

        /// <summary>
        /// OK applies the colour in order: first the index picker, then the indicator if there is
        /// one, then a chart repaint if there is a chart. Cancel leaves currentColor unchanged but
        /// applies nothing.
        /// </summary>
        public virtual void ActionPerformed(ActionEvent e)
        {
            if (e.Source == (Object)okButton)
            {
                indexPicker.SetCurrentColor(currentColor);
                if (indicator != null)
                {
                    if (!indexPicker.dnColor)
                        indicator.SetColor(currentColor);
                    else
                        indicator.SetDownColor(currentColor);
                    if (chart != null)
                        chart.Repaint();
                }
                Hide();
            }
            else if (e.Source == (Object)cancelButton)
            {
                Hide();
            }
        }

		/// <summary>
		/// Builds a hex string from the three channels, padding each to two digits. For example,
		/// red 10, green 255 and blue 0 give "a", "ff" and "0", which become "0x0aff00".
		/// </summary>
		private System.String GetColorString()
		{
			System.String R = IlNumber.ToString(currentColor.GetRed(), 16);
			System.String G = IlNumber.ToString(currentColor.GetGreen(), 16);
			System.String B = IlNumber.ToString(currentColor.GetBlue(), 16);
			
			if (R.Length == 1) R = "0" + R;
			if (G.Length == 1) G = "0" + G;
			if (B.Length == 1) B = "0" + B;
			
			return "0x" + R + G + B;
		}
		
		public sealed class AnonymousClassJComponent:JComponent
		{
		    private readonly ColorPickerDialog outer_ColorPickerDialog;
			public override void  Paint(Graphics g)
			{
				g.SetColor(GetParent().GetBackground());
				Dimension dim = GetSize();
				g.SetColor(this.outer_ColorPickerDialog.currentColor);
				// Draws a raised 20x20 block at offset 10,10 inside the 30x30 preferred area.
				g.Fill3DRect(10, 10, 20, 20, true);
				base.Paint(g);
			}
			public AnonymousClassJComponent(LayoutManager lm, ColorPickerDialog colorPickerDialog)
			{
                outer_ColorPickerDialog = colorPickerDialog;
				((net.controls.NetUserControl) this.netControl).paintBackground = true;
				this.SetPreferredSize(new Dimension(30, 30));
			}
		}
	}
}
