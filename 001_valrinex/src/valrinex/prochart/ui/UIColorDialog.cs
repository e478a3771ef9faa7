/*
 * Builds and runs a modeless dialog for editing a chart's colours and fonts. Each change is
 * written straight into the chart's StyleConstants object or into the CommandProcessor's
 * defaultColors array, and then the panel is redrawn. General colours are reached by reflection on
 * the StyleConstants fields named in colorLabels, and fonts through get and set methods named from
 * fontLabels. Every colour button opens one shared JColorChooser, and a ColorUpdater applies the
 * chosen colour. The same settings can be written to, and read back from, a semicolon-separated
 * string.
 */
using System;
using Collections = ILOG.J2CsMapping.Collections.Collections;
using StringTokenizer = ILOG.J2CsMapping.Util.StringTokenizer;
using VeUICheckBoxMenuItem = valrinex.uicomp.VeUICheckBoxMenuItem;
using VeUIHotKeyPanel = valrinex.uicomp.VeUIHotKeyPanel;
using VeUILabel = valrinex.uicomp.VeUILabel;
using VeUIMenuItem = valrinex.uicomp.VeUIMenuItem;
using VeUIMouseUitl = valrinex.uicomp.VeUIMouseUitl;
using VeUIOptionPaneEx = valrinex.uicomp.VeUIOptionPaneEx;
using VeUIScroller = valrinex.uicomp.VeUIScroller;
using ChartWindow = valrinex.prochart.chart.ChartWindow;
using OscillatorWindow = valrinex.prochart.chart.OscillatorWindow;
using Fibonacci = valrinex.prochart.tools.Fibonacci;
using GannFan = valrinex.prochart.tools.GannFan;
using Pitchfork = valrinex.prochart.tools.Pitchfork;
using RaffChannels = valrinex.prochart.tools.RaffChannels;
using SpeedLines = valrinex.prochart.tools.SpeedLines;
using TextMarker = valrinex.prochart.tools.TextMarker;
using Trendline = valrinex.prochart.tools.Trendline;
using VerticalLine = valrinex.prochart.tools.VerticalLine;
using Oscillator = valrinex.prochart.studies.Oscillator;
using AWTComponent = net.awt.AWTComponent;
using AWTContainer = net.awt.AWTContainer;
using BorderLayout = net.awt.BorderLayout;
using Color = net.awt.Color;
using Component = net.awt.AWTComponent;
using Dimension = net.awt.Dimension;
using FlowLayout = net.awt.FlowLayout;
using Font = net.awt.Font;
using GraphicsEnvironment = net.awt.GraphicsEnvironment;
using LayoutManager = net.awt.LayoutManager;
using Point = net.awt.Point;
using Window = net.awt.Window;
using ActionEvent = net.awt.events.ActionEvent;
using ActionListener = net.awt.events.ActionListener;
using ItemEvent = net.awt.events.ItemEvent;
using ItemListener = net.awt.events.ItemListener;
using BorderFactory = net.swing.BorderFactory;
using JButton = net.swing.JButton;
using JColorChooser = net.swing.JColorChooser;
using JComboBox = net.swing.JComboBox;
using JDialog = net.swing.JDialog;
using JFrame = net.swing.JFrame;
using JLabel = net.swing.JLabel;
using JPanel = net.swing.JPanel;
using SwingConstants = net.swing.SwingConstants;
using EmptyBorder = net.swing.border.EmptyBorder;

namespace valrinex.prochart.ui
{
	[Serializable]
	public class UIColorDialog:  JDialog, ActionListener
	{

		/// <summary>
		/// Owner of defaultColors, the array of drawing-tool and oscillator colours that this
		/// dialog edits in place.
		/// </summary>
		internal CommandProcessor commandProcessor;
		/// <summary>
		/// The chart's style object; every general colour and font change is written into it.
		/// </summary>
		internal StyleConstants styleConstants;

		internal ChartPanel panel = null;
		internal ColorButton[] trendlineColorButtons = null;
		internal ColorButton[] oscColorButtons = null;
		internal System.String generalColors = Strings.GetString("UIColorDialog.generalColorsTitle");
		internal System.String trendlineColors = Strings.GetString("UIColorDialog.trendlineColorsTitle");
		internal System.String oscColors = Strings.GetString("UIColorDialog.oscColorsTitle");
		internal System.String fontsTitle = Strings.GetString("UIColorDialog.fontsTitle");
		internal System.String smallFontLabel = Strings.GetString("UIColorDialog.smallTextFont");
		internal System.String mediumFontLabel = Strings.GetString("UIColorDialog.mediumTextFont");
		internal System.String largeFontLabel = Strings.GetString("UIColorDialog.largeTextFont");
		
		internal JButton doneButton = new JButton(Strings.GetString("UIColorDialog.doneButton"));
		
		/// <summary>
		/// Created on the first colour-button click and then reused; ColorUpdater reads the chosen
		/// colour back from it.
		/// </summary>
		internal JColorChooser colorChooser = null;
		
		/// <summary>
		/// Each entry must match a public Color field of StyleConstants, and this order is also the
		/// order of the general colours in the save string.
		/// </summary>
		public static System.String[] colorLabels = new System.String[]{"textColor", "textBackgroundColor", "axisLabelColor", "gridColor", "cursorColor", "backgroundColor", "plotareaColor", "upColor", "downColor", "priceColor"};
		/// <summary>
		/// Each entry is used as a get and set method suffix on StyleConstants, and this is also
		/// the font order in the save string.
		/// </summary>
		public static System.String[] fontLabels = new System.String[]{"SmallTextFont", "MediumTextFont", "LargeTextFont"};

		
		
		public UIColorDialog(ChartPanel panel, JFrame nearestFrame) : base(nearestFrame)
		{
			// Opens at the owner frame's top-left corner.
			SetLocation(new Point(nearestFrame.GetLocation().x, nearestFrame.GetLocation().y));
			this.panel = panel;
			commandProcessor = panel.commandProcessor;
			styleConstants = panel.innerChart.styleConstants;
			
			// The dialog is modeless, so showing it here returns at once; constructing the dialog
			// is enough to open it.
			BuildUI(); SetVisible(true);
		}
		
		private void  BuildUI()
		{
			JPanel contentPanel = new JPanel(new VerticalLayoutManager());
			
			JPanel generalColorPanel = new JPanel();
			generalColorPanel.SetBorder(BorderFactory.CreateTitledBorder(generalColors));
			// colorLabels is split into two columns. With its ten names, entries 0 to 4 go to the
			// first column and entries 5 to 9 to the second; an odd count would put the extra name
			// in the second.
			System.String[] fields = new System.String[colorLabels.Length / 2];
			for (int i = 0; i < colorLabels.Length / 2; i++)
			{
				fields[i] = colorLabels[i];
			}
            
			// Column 1.
			generalColorPanel.Add(BuildVerticalColorList(fields));
			
			fields = new System.String[colorLabels.Length - colorLabels.Length / 2];
			for (int i = 0, j = colorLabels.Length / 2; j < colorLabels.Length; i++, j++)
			{
				fields[i] = colorLabels[j];
			}
            
			// Column 2.
			generalColorPanel.Add(BuildVerticalColorList(fields));
			
			
			// Trendline colors
			contentPanel.Add(generalColorPanel);
			JPanel trendlineColorPanel = new JPanel(new VerticalLayoutManager());
			trendlineColorPanel.SetBorder(BorderFactory.CreateTitledBorder(null));
			trendlineColorPanel.Add(new JLabel(trendlineColors, 16));
			
			JPanel tlColorPanel = new JPanel(new FlowLayout(FlowLayout.LEFT));
			
            // All but the last three default colours belong to drawing tools; with ten default
            // colours this makes seven tool buttons, for indices 0 to 6.
            trendlineColorButtons = new ColorButton[commandProcessor.defaultColors.Length - 3];
			
			// These buttons are given no fieldName, which is how ColorUpdater tells tool and
			// oscillator buttons apart from general ones.
			for (int i = 0; i < commandProcessor.defaultColors.Length - 3; i++)
			{
				ColorButton cb = new ColorButton();
				
				cb.SetColor(commandProcessor.defaultColors[i]);
				trendlineColorButtons[i] = cb;
				cb.AddActionListener(this);
				tlColorPanel.Add(cb);
			}
			
			trendlineColorPanel.Add(tlColorPanel);
			
			// Oscillator colors
			trendlineColorPanel.Add(new JLabel(oscColors, 16));
			
			JPanel oscColorPanel = new JPanel(new FlowLayout(FlowLayout.LEFT));
			
            oscColorButtons = new ColorButton[3];
			
			// Oscillator button i shows defaultColors[Length - 3 + i]; the second condition stops
			// the loop early if the array is shorter than three.
			for (int i = 0, j = commandProcessor.defaultColors.Length - 3; i < oscColorButtons.Length && j < commandProcessor.defaultColors.Length; i++, j++)
			{
				ColorButton cb = new ColorButton();
				
				cb.SetColor(commandProcessor.defaultColors[j]);
				oscColorButtons[i] = cb;
				cb.AddActionListener(this);
				oscColorPanel.Add(cb);
			}
			
			trendlineColorPanel.Add(oscColorPanel);
			
			// End oscillator colors
			contentPanel.Add(trendlineColorPanel);
			
			
			
			
			//Font chooser stuff here
			JPanel fontPanel = new JPanel(new VerticalLayoutManager());
			
			int maxFontLabelWidth = 0;
            
			System.Collections.ArrayList labels = new System.Collections.ArrayList();
			fontPanel.SetBorder(BorderFactory.CreateTitledBorder(fontsTitle));
			// Each FontComponent loads its current font and listens for its own changes. The
			// widest label is tracked so that all three labels can be given the same width, which
			// lines up their combo boxes.
			for (int i = 0; i < fontLabels.Length; i++)
			{
				FontComponent fc = new FontComponent(this, fontLabels[i]);
				fontPanel.Add(fc);
				maxFontLabelWidth = System.Math.Max(maxFontLabelWidth, fc.labelWidth);
				Collections.Add(labels, fc);
			}
			ILOG.J2CsMapping.Collections.IIterator labelIt = new ILOG.J2CsMapping.Collections.IteratorAdapter(labels.GetEnumerator());
			while (labelIt.HasNext())
			{
				FontComponent fc = ((FontComponent) labelIt.Next());
				Dimension ps = fc.label.GetPreferredSize();
				ps.width = maxFontLabelWidth;
				fc.label.SetPreferredSize(ps);
			}
            
			contentPanel.Add(fontPanel);
			
			
			JPanel buttonPanel = new JPanel(new FlowLayout(FlowLayout.RIGHT));
			
			buttonPanel.Add(doneButton);
			contentPanel.Add(buttonPanel);
			
			
			doneButton.AddActionListener(this);
			SetContentPane(contentPanel);
			// Makes Done the default button; its action disposes the dialog.
			GetRootPane().SetDefaultButton(doneButton);
			Pack();
		}
		
		private JPanel BuildVerticalColorList(System.String[] fieldLabels)
		{
			JPanel generalColorPanel = new JPanel(new VerticalLayoutManager());
			int maxLabelWidth = 0;
            
			System.Collections.ArrayList labels = new System.Collections.ArrayList();
			for (int i = 0; i < fieldLabels.Length; i++)
			{
				JLabel label = new JLabel(Strings.GetString("UIColorDialog." + fieldLabels[i]));
				
				Collections.Add(labels, label);
				
				// Widths are collected so that every label in the column gets the widest one,
				// which keeps the colour buttons aligned.
				maxLabelWidth = System.Math.Max(maxLabelWidth, label.GetPreferredSize().width);
				
				ColorButton colorButton = new ColorButton();
				
				colorButton.SetColor(ColorForField(fieldLabels[i], styleConstants));
				colorButton.AddActionListener(this);
				// The field name ties the button back to its StyleConstants field when
				// ColorUpdater applies a new colour.
				colorButton.fieldName = fieldLabels[i];
				JPanel subpanel = new JPanel();
				
				subpanel.Add(label);
				subpanel.Add(colorButton);
				
				generalColorPanel.Add(subpanel);
			}
			
			ILOG.J2CsMapping.Collections.IIterator labelIt = new ILOG.J2CsMapping.Collections.IteratorAdapter(labels.GetEnumerator());
			while (labelIt.HasNext())
			{
				JLabel jlabel = ((JLabel) labelIt.Next());
				Dimension ps = jlabel.GetPreferredSize();
				ps.width = maxLabelWidth;
				jlabel.SetPreferredSize(ps);
			}
			
			return generalColorPanel;
		}
		
		public static Color ColorForField(System.String name, System.Object obj)
		{
			try
			{
				// Looks up a public StyleConstants field by exact name and reads it from obj. An
				// unknown name, a null obj or a non-Color value all end in the catch and yield
				// black.
				System.Reflection.FieldInfo field = typeof(StyleConstants).GetField(name);
				return (Color) field.GetValue(obj);
			}
			catch (System.Exception)
			{
				return Color.black;
			}
		}
		
		public static void  SetFieldColor(System.String name, Color color, System.Object obj)
		{
			try
			{
				System.Reflection.FieldInfo field = typeof(StyleConstants).GetField(name);
				// A failed lookup or assignment only prints a line to the console and leaves the
				// field unchanged.
				field.SetValue(obj, color);
			}
			catch (System.Exception)
			{
				System.Console.Out.WriteLine("c");
			}
		}

		public static Font FontForField(System.String name, System.Object obj)
		{
			try
			{
				// Calls a getter named from the label; for example, SmallTextFont gives
				// getSmallTextFont. Any failure returns a 12-point Arial font with style 0
				// instead.
				System.Reflection.MethodInfo method = ILOG.J2CsMapping.Reflect.Helper.GetMethod(obj.GetType(), "get" + name, null);
				return (Font) ILOG.J2CsMapping.Reflect.Helper.Invoke(method, obj, (System.Object[]) null);
			}
			catch (System.Exception)
			{
				return new Font("Arial", Font.PLAIN, 12);
			}
		}
		
		public static void  SetFieldFont(System.String name, Font font, System.Object obj)
		{
			try
			{
				System.Type[] signature = new System.Type[1];
				// The setter is matched on the font's runtime type; any failure only prints a
				// stack trace.
				signature[0] = font.GetType();
				
				System.Reflection.MethodInfo method = ILOG.J2CsMapping.Reflect.Helper.GetMethod(obj.GetType(), "set" + name, signature);
				Font[] arguments = new Font[1];
				arguments[0] = font;
	            ILOG.J2CsMapping.Reflect.Helper.Invoke(method, obj, arguments);
			}
			catch (System.Exception ex)
			{
				System.Console.Error.WriteLine(ex.StackTrace);
			}
		}

		public virtual void  ActionPerformed(ActionEvent e)
		{
			if (e.Source == (System.Object) doneButton)
			{
				// When StyleConstants.JAVA is set, the dialog is hidden before it is disposed;
				// Dispose closes the form in either case.
				if (StyleConstants.JAVA)
					SetVisible(false);
				Dispose();
			}

			if (e.Source is ColorButton)
			{
				if (colorChooser == null)
					colorChooser = new JColorChooser();

				ColorButton button = (ColorButton) e.Source;
				// The chooser opens on the clicked button's colour, and the ColorUpdater keeps
				// track of which button to update.
				colorChooser.SetColor(button.color);
				// The chooser dialog is modal, so SetVisible blocks until the user finishes
				// choosing.
				JDialog dialog = JColorChooser.CreateDialog(this, "Customize Colors", true, colorChooser, new ColorUpdater(this, panel, button), null);
				if (dialog != null)
					dialog.SetVisible(true);
			}
		}
		
		/// <summary>
		/// A 20 by 20 button whose background shows its colour. The color field holds the same
		/// value so it can be read back directly, and fieldName stays null for tool and oscillator
		/// buttons.
		/// </summary>
		[Serializable]
		internal class ColorButton:  JButton
		{
			internal ColorButton()
			{
				SetPreferredSize(new Dimension(20, 20));
				SetBackground(Color.black);
			}
			
			internal void  SetColor(Color c)
			{
				SetBackground(c);
				this.color = c;
			}
			
			internal Color GetColor()
			{
				return this.color;
			}
			
			internal void  SetFieldName(System.String s)
			{
				fieldName = s;
			}
			internal System.String fieldName = null;
			internal Color color = Color.black;
		}

		/// <summary>
		/// Applies the chooser's colour to one button and then to the chart settings that button
		/// stands for.
		/// </summary>
		public class ColorUpdater:  ActionListener
		{
			private UIColorDialog outer_UIColorDialog;
			internal ColorButton button;
			internal ChartPanel panel;

		    internal ColorUpdater(UIColorDialog colorDialog, ChartPanel panel, ColorButton cb)
			{
				outer_UIColorDialog = colorDialog;
				button = cb;
				this.panel = panel;
			}
			
			public virtual void  ActionPerformed(ActionEvent e)
			{
				// The old colour is captured before the button changes, because drawings and
				// indicators are recoloured only where they still match it.
				Color oldColor = button.GetColor();
				Color newColor = outer_UIColorDialog.colorChooser.GetColor();
				
				button.SetColor(outer_UIColorDialog.colorChooser.GetColor());
				if (button.fieldName == null)
				{
					// It's a trendline or an osc..
					// Trendlines first
					for (int i = 0; i < outer_UIColorDialog.trendlineColorButtons.Length; i++)
					{
						// Only the clicked button triggers recolouring of existing drawings. Every
						// drawing whose colour equals the old one takes the new colour, so
						// changing a button from red to blue turns every red drawing blue.
						if ((System.Object) button == outer_UIColorDialog.trendlineColorButtons[i])
						{
							outer_UIColorDialog.SetTrendlineColors(oldColor, newColor);
						}
						// Every tool button's colour is copied back into defaultColors, not only
						// the clicked one.
						outer_UIColorDialog.commandProcessor.defaultColors[i] = outer_UIColorDialog.trendlineColorButtons[i].color;
					}
					
					// Then oscillators
					for (int i = 0; i < outer_UIColorDialog.oscColorButtons.Length; i++)
					{
						if ((System.Object) button == outer_UIColorDialog.oscColorButtons[i])
						{
							outer_UIColorDialog.SetOscillatorColors(oldColor, newColor);
						}
						// Oscillator buttons map to the entries after the tool colours; with seven
						// tool buttons, oscillator button 0 writes defaultColors[7].
						outer_UIColorDialog.commandProcessor.defaultColors[i + outer_UIColorDialog.trendlineColorButtons.Length] = outer_UIColorDialog.oscColorButtons[i].color;
					}
				}
				else
				{
					UIColorDialog.SetFieldColor(button.fieldName, button.color, outer_UIColorDialog.styleConstants);
					// Of the names in colorLabels, only backgroundColor has this prefix. For it,
					// every JPanel under the parent of the nearest PChart ancestor is recoloured
					// too.
					if (panel != null && button.fieldName.StartsWith("background"))
					{
						net.awt.AWTComponent parent = panel.GetParent();
						while (parent != null && !(parent is PChart))
						{
							parent = parent.GetParent();
						}

						if (parent != null)
							UIColorDialog.RSetBackgrounds(parent.GetParent(), button.color);
					}
				}
				
				if (panel != null)
				{
					// After any change, the chart is redrawn and the nearest ancestor whose type
					// is named ChartApplicationPanel is refreshed; with no panel, nothing is
					// redrawn.
					panel.RedrawChart();
					net.awt.AWTComponent parent = panel.GetParent();
					while (parent != null && parent.GetType().Name != "ChartApplicationPanel")
					{
						parent = parent.GetParent();
					}
					if (parent != null)
					{
						parent.Refresh();
					}
				}
			}
		}
		
		/// <summary>
		/// Walks the whole component tree below comp. JPanels take the colour, and every container,
		/// whether a JPanel or not, is searched further.
		/// </summary>
		public static void  RSetBackgrounds(AWTContainer comp, Color color)
		{
			AWTComponent[] children = comp.GetComponents();
			for (int i = 0; i < children.Length; i++)
			{
				if (children[i] is JPanel)
					children[i].SetBackground(color);

                if (children[i] is AWTContainer)
				    RSetBackgrounds((AWTContainer) children[i], color);
			}
		}
		
		internal void  SetTrendlineColors(Color oldColor, Color newColor)
		{
			// Visits both the foreground and the background drawing objects of every chart window,
			// so a tool is matched wherever it is drawn.
			ILOG.J2CsMapping.Collections.IIterator charts = new ILOG.J2CsMapping.Collections.IteratorAdapter(panel.innerChart.GetChartWindows().GetEnumerator());
			
			while (charts.HasNext())
			{
				ChartWindow window = ((ChartWindow) charts.Next());
				ILOG.J2CsMapping.Collections.IIterator it = new ILOG.J2CsMapping.Collections.IteratorAdapter(window.foregroundDrawObjects.GetEnumerator());
				while (it.HasNext())
				{
					System.Object o = it.Next();
					UpdateDrawObjColor(o, oldColor, newColor);
				}
				it = new ILOG.J2CsMapping.Collections.IteratorAdapter(window.backgroundDrawObjects.GetEnumerator());
				while (it.HasNext())
				{
					System.Object o = it.Next();
					UpdateDrawObjColor(o, oldColor, newColor);
				}
			}
		}
		
		private void  UpdateDrawObjColor(System.Object o, Color oldColor, Color newColor)
		{
			// Each listed tool type is recoloured only when its current colour equals the old one;
			// objects of any other type are left alone.
			if (o is Trendline)
			{
				Trendline tl = (Trendline) o;
				if (tl.color.Equals(oldColor)) tl.color = newColor;
			}
			else if (o is Fibonacci)
			{
				Fibonacci f = (Fibonacci) o;
				
				if (f.color.Equals(oldColor)) f.color = newColor;
			}
			else if (o is Pitchfork)
			{
				Pitchfork f = (Pitchfork) o;
				
				if (f.color.Equals(oldColor)) f.color = newColor;
			}
			else if (o is SpeedLines)
			{
				SpeedLines f = (SpeedLines) o;
				
				if (f.color.Equals(oldColor))
				{
					f.color = newColor;
				}
			}
			else if (o is RaffChannels)
			{
				RaffChannels f = (RaffChannels) o;
				
				if (f.color.Equals(oldColor))
				{
					f.color = newColor;
				}
			}
			else if (o is GannFan)
			{
				GannFan f = (GannFan) o;
				
				if (f.color.Equals(oldColor))
				{
					f.color = newColor;
				}
			}
			else if (o is VerticalLine)
			{
				VerticalLine vl = (VerticalLine) o;
				
				if (vl.color.Equals(oldColor)) vl.color = newColor;
			}
			else if (o is TextMarker)
			{
				TextMarker tm = (TextMarker) o;
				
				if (tm.color.Equals(oldColor)) tm.color = newColor;
			}
		}
		
		internal void  SetOscillatorColors(Color oldColor, Color newColor)
		{
			ILOG.J2CsMapping.Collections.IIterator charts = new ILOG.J2CsMapping.Collections.IteratorAdapter(panel.innerChart.GetChartWindows().GetEnumerator());
			
			while (charts.HasNext())
			{
				ChartWindow window = ((ChartWindow) charts.Next());
				// Only oscillator windows are searched, and only the indicators of their first
				// study, which the cast requires to be an Oscillator.
				if (window is OscillatorWindow)
				{
					ILOG.J2CsMapping.Collections.IIterator it = new ILOG.J2CsMapping.Collections.IteratorAdapter(((Oscillator) window.studies[0]).GetIndicators().GetEnumerator());
					while (it.HasNext())
					{
						valrinex.prochart.studies.Indicator ind = ((valrinex.prochart.studies.Indicator) it.Next());
						if (ind.GetColor().Equals(oldColor))
							ind.SetColor(newColor);
					}
				}
			}
		}

		
		/// <summary>
		/// Reads tokens in the order GetUIColorsSaveString writes them: up to ten general colours,
		/// then up to defaultColors.Length default colours, then three fonts. Each loop stops when
		/// the tokens run out and leaves the remaining settings as they were.
		/// </summary>
		public void  SetUIColorsFromSaveString(StringTokenizer st)
		{
			// For colors...
			int cnt = 0;
			while (cnt < colorLabels.Length && st.HasMoreTokens())
			{
				// The first two characters of each colour token are skipped and the rest is parsed
				// as hexadecimal; a token that is not valid hex throws out of this method.
				Color c = new Color(System.Convert.ToInt32(st.NextToken().Substring(2), 16));
				System.String fieldName = colorLabels[cnt];
				
				SetFieldColor(fieldName, c, styleConstants);
				cnt++;
			}
			
			cnt = 0;
			while (cnt < commandProcessor.defaultColors.Length && st.HasMoreTokens())
			{
				
				Color c = new Color(System.Convert.ToInt32(st.NextToken().Substring(2), 16));
				commandProcessor.defaultColors[cnt] = c;
				cnt++;
				
			}
			
			// for fonts.
			
			for (int i = 0; i < fontLabels.Length && st.HasMoreTokens(); i++)
			{
				System.String fontName = st.NextToken();
				// After the family name come the style and the size as integers, the same three
				// values that GetUIColorsSaveString writes for each font.
				int fontStyle = System.Int32.Parse(st.NextToken());
				int fontSize = System.Int32.Parse(st.NextToken());
				
				SetFieldFont(fontLabels[i], new Font(fontName, fontStyle, fontSize), styleConstants);
			}
		}
		
		public System.String GetUIColorsSaveString()
		{
			// The string holds the #UIC; marker, each colorLabels colour, each default colour, and
			// then family, style and size for each font, with every value followed by a semicolon.
			// Ten general colours, ten defaults and three fonts give 29 values after the marker.
			System.Text.StringBuilder sb = new System.Text.StringBuilder("#UIC;");
			
			for (int i = 0; i < colorLabels.Length; i++)
			{
				Color c = ColorForField(colorLabels[i], styleConstants);
				sb.Append(CommandProcessor.GetColorString(c) + ";");
			}
			
			for (int i = 0; i < commandProcessor.defaultColors.Length; i++)
			{
				sb.Append(CommandProcessor.GetColorString(commandProcessor.defaultColors[i]) + ";");
			}
			
			for (int i = 0; i < fontLabels.Length; i++)
			{
				Font font = FontForField(fontLabels[i], styleConstants);
				sb.Append(font.GetFamily() + ";");
				sb.Append(System.Convert.ToString(font.GetStyle()) + ";");
				sb.Append(System.Convert.ToString(font.GetSize()) + ";");
			}
			
			return sb.ToString();
		}

		/// <summary>
		/// One row with a label and three combo boxes for a single font setting; any change
		/// rebuilds the font and writes it to StyleConstants at once.
		/// </summary>
		[Serializable]
		public class FontComponent:  JPanel, ItemListener
		{
			private UIColorDialog outer_UIColorDialog;
			internal JComboBox fontNames = new JComboBox();
			internal JComboBox sizes = new JComboBox();
			internal JComboBox styles = new JComboBox();
			/// <summary>
			/// The only sizes offered; ItemStateChanged parses the chosen string back to an
			/// integer.
			/// </summary>
			internal System.String[] sizeStrings = new System.String[]{"5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16"};
			/// <summary>
			/// Each name's position is its font style number, so indices 0 to 3 are normal, bold,
			/// italic and bold italic.
			/// </summary>
			internal System.String[] styleStrings = new System.String[]{Strings.GetString("UIColorDialog.normalFace"), Strings.GetString("UIColorDialog.boldFace"), Strings.GetString("UIColorDialog.italicFace"), Strings.GetString("UIColorDialog.boldItalicFace")};
			internal System.String fieldName = null;
			internal JLabel label = null;
			internal int labelWidth = 0;

			internal FontComponent(UIColorDialog colorDialog, System.String fieldName)
                    : base(new FlowLayout(FlowLayout.LEFT))
			{
				outer_UIColorDialog = colorDialog;
				this.fieldName = fieldName;
				System.String[] availFonts = GraphicsEnvironment.GetLocalGraphicsEnvironment().GetAvailableFontFamilyNames();
				for (int i = 0; i < availFonts.Length; i++)
				{
					fontNames.AddItem(availFonts[i]);
				}
				for (int i = 0; i < sizeStrings.Length; i++)
				{
					sizes.AddItem(sizeStrings[i]);
				}
				for (int i = 0; i < styleStrings.Length; i++)
				{
					styles.AddItem(styleStrings[i]);
				}
				
				Font tf = UIColorDialog.FontForField(fieldName, outer_UIColorDialog.styleConstants);
				
				fontNames.SetSelectedItem(tf.GetFamily());
				sizes.SetSelectedItem(ILOG.J2CsMapping.Util.IlNumber.ToString(tf.GetSize()));
				// Indexing by style number requires the current font's style to be between 0 and
				// 3.
				styles.SetSelectedItem(styleStrings[tf.GetStyle()]);
				label = new JLabel(Strings.GetString("UIColorDialog." + fieldName));
				labelWidth = label.GetPreferredSize().width;
				Add(label);
				Add(fontNames);
				Add(sizes);
				Add(styles);

				// Listeners are added only after the initial selections, so setting up the boxes
				// never writes a font back.
				fontNames.AddItemListener(this);
				sizes.AddItemListener(this);
				styles.AddItemListener(this);
			}
			
			
			public virtual void  ItemStateChanged(ItemEvent arg0)
			{
				
				// Finds the position of the selected style in styleStrings, which is its style
				// number; for example, the second entry gives style 1.
				int s = 0;
				System.String ss = (System.String) styles.GetSelectedItem();
				while (s < styleStrings.Length)
				{
					if (ss.Equals(styleStrings[s])) break;
					s++;
				}
				// The font is rebuilt from all three boxes, not only the one that changed, and
				// then applied before the chart is redrawn.
				Font f = new Font((System.String) fontNames.GetSelectedItem(), s, System.Int32.Parse((System.String) sizes.GetSelectedItem()));
				UIColorDialog.SetFieldFont(fieldName, f, outer_UIColorDialog.styleConstants);
				if (outer_UIColorDialog.panel != null)
				{
					outer_UIColorDialog.panel.RedrawChart();
				}
			}
		}
	}
}
