/*
 * Base for dialogs that pick a saved chart template from the application's template folder.
 * Subclasses supply the labels and action-button text in DoSpecificSetup and the actual work in
 * DoAction. The constructor fills the combo from the folder, runs subclass setup, then builds the
 * UI and shows the dialog. Template files are recognized by the ".tmp" ending, which the combo
 * strips for display. Helpers check whether a proposed file name is acceptable inside the folder
 * and show message or confirm boxes.
 */
using System;
using System.IO;
using net.io;
using net.util.prefs;
using Dimension = net.awt.Dimension;
using BorderLayout = net.awt.BorderLayout;
using FlowLayout = net.awt.FlowLayout;
using GridLayout = net.awt.GridLayout;
using ActionEvent = net.awt.events.ActionEvent;
using JComponent = net.swing.JComponent;
using JComboBox = net.swing.JComboBox;
using UIManager = net.swing.UIManager;
using WindowEvent = net.awt.events.WindowEvent;
using WindowListener = net.awt.events.WindowListener;
using ComponentEvent = net.awt.events.ComponentEvent;
using ComponentListener = net.awt.events.ComponentListener;
using ActionListener = net.awt.events.ActionListener;
using JPanel = net.swing.JPanel;
using JButton = net.swing.JButton;
using JFrame = net.swing.JFrame;
using JDialog = net.swing.JDialog;
using JTextArea = net.swing.JTextArea;
using JOptionPane = net.swing.JOptionPane;
using JLabel = net.swing.JLabel;
using StringUtil = ILOG.J2CsMapping.Util.StringUtil;
using KeyStroke = net.swing.KeyStroke;
using InputMap = net.swing.InputMap;
using AbstractAction = net.swing.AbstractAction;

namespace valrinex.prochart.ui.templates
{
	[Serializable]
	public abstract class TemplateDialog:JDialog, ActionListener, FilenameFilter
	{
		/// <summary>
		/// Called first in the constructor, so the buttons and panel exist before InitCombo and
		/// subclass setup use them.
		/// </summary>
		private void  InitBlock()
		{
			templateChooser = new JComboBox();
			actionButton = new JButton();
            cancelButton = new JButton(Strings.GetString("TemplateDialog.cancelButton"));
			buttonPanel = new JPanel(new FlowLayout(FlowLayout.RIGHT));
		}
		protected internal abstract bool DoAction();
		protected internal abstract void  DoSpecificSetup();
		internal ChartPanel chart;
		internal System.IO.FileInfo dir;
		internal JButton actionButton;
		internal JButton cancelButton;
		internal JPanel buttonPanel;

        /// <summary>
        /// The call order matters. The combo is filled first, DoSpecificSetup can then adjust the
        /// buttons or combo, and InitGUI lays everything out and makes the dialog visible.
        /// DoSpecificSetup runs before the subclass constructor body, so it can rely only on state
        /// set by field initializers.
        /// </summary>
        public TemplateDialog(ChartPanel chart_0, JFrame nearestFrame): base(nearestFrame)
		{
            InitBlock();
			this.chart = chart_0;
			
			SetLocation(new net.awt.Point(nearestFrame.GetLocation().x + 100, nearestFrame.GetLocation().y + 100));
			
			InitCombo();
			
			// Initialize labels ect
			DoSpecificSetup();
			
			// Init GUI
			InitGUI();
		}
		
		internal JComboBox templateChooser = new JComboBox();
		
		/// <summary>
		/// If listing the folder fails, the error is logged and the combo gets no template entries,
		/// but the dialog still opens. The folder is created when missing. This sets dir, which
		/// IsValidName later needs.
		/// </summary>
		private void  InitCombo()
		{
			System.String[] templateNames = null;
			System.String userDir = Preferences.GetAppPath();
			
			try
			{
				dir = new System.IO.FileInfo(userDir);
				if (!dir.Exists)
				{
					System.IO.Directory.CreateDirectory(dir.FullName);
				}
				templateNames = IOUtils.List(dir, this);
			}
			catch (System.Exception e)
			{
				PChart.Info("IO problem populating template list");
				PChart.Log(e);
			}
			
			// Populate the drop-down
			if ((System.Object) this is DefaultTemplateDialog)
				templateChooser.AddItem(Strings.GetString("TemplateDialog.defaultNone"));
			else
				templateChooser.SetPrototypeDisplayValue("12345678901234567890");
			
			if (templateNames != null)
			{
				for (int i = 0; i < templateNames.Length; i++)
				{
					// Drops the last four characters, which is the ".tmp" suffix required by
					// Accept. For example, "Daily.tmp" becomes "Daily".
					templateChooser.AddItem(templateNames[i].Substring(0, (templateNames[i].Length - 4) - (0)));
				}
			}
			
			// Set the currently selected item
			Preferences prefs = Preferences.UserNodeForPackage(typeof(PChart));
			System.String defTemplate = prefs.Get("defaultTemplate", null);
			String defName;
			if (defTemplate != null)
			{
			    defName = new System.IO.FileInfo(defTemplate).Name;
				// Preselects the saved default template by file name minus its last four
				// characters, matching how the entries were shortened above.
				templateChooser.SetSelectedItem(defName.Substring(0, (defName.Length - 4) - (0)));
			}
		}
		
		private void  InitGUI()
		{
			JPanel innerPanel = new JPanel();
			innerPanel.Add(new JLabel(Strings.GetString("TemplateDialog.templateChooserLabel")));
			innerPanel.Add(templateChooser);
			
		    buttonPanel.Add(cancelButton);
			buttonPanel.Add(actionButton);
			cancelButton.AddActionListener(this);
			actionButton.AddActionListener(this);
			
			// allow Esc to cancel the dialog
            KeyStroke stroke = KeyStroke.GetKeyStroke(27, 0); // 27 is the Escape key code
            AbstractAction escapeAction = new AnonymousClassAbstractAction(this);

            // Binds the keystroke to the "ESCAPE" action, which the action map below ties to
            // escapeAction.
            InputMap inputMap = GetRootPane().GetInputMap(JComponent.WHEN_IN_FOCUSED_WINDOW);
            inputMap.Put(stroke, "ESCAPE");
            GetRootPane().GetActionMap().Put("ESCAPE", escapeAction);
			
			JPanel mainPanel = new JPanel(new BorderLayout());
			mainPanel.Add(innerPanel, BorderLayout.CENTER);
			mainPanel.Add(buttonPanel, BorderLayout.SOUTH);
			SetContentPane(mainPanel);
			GetRootPane().SetDefaultButton(actionButton);
            Pack();
            // The dialog is shown at the end of construction, so callers do not show it
            // themselves.
            SetVisible(true);
		}
		
		/// <summary>
		/// Folder filter used by IOUtils.List: only names ending in ".tmp" are listed, and the
		/// FileInfo argument is ignored.
		/// </summary>
		public virtual bool Accept(System.IO.FileInfo f, System.String name)
		{
			return name.EndsWith(".tmp");
        }

        /// <summary>
        /// The dialog closes on Cancel, or on the action button only when DoAction returns true.
        /// Short-circuiting means DoAction runs only for the action button, and a false result
        /// keeps the dialog open for another try.
        /// </summary>
        public virtual void ActionPerformed(ActionEvent e)
        {
            if ((e.Source == cancelButton) ||
                ((e.Source == actionButton) && DoAction()))
            {
                if (StyleConstants.JAVA)
                    SetVisible(false);
                Dispose();
            }
        }
		
		/// <summary>
		/// Null, empty, names over 252 characters and names containing /, :, *, ?, | or a double
		/// quote always fail. Without strictCheck, any other name passes. With strictCheck, the
		/// name must resolve to a file directly inside the template folder. A name whose file does
		/// not exist yet also has to be creatable, which is tested by creating it and deleting it
		/// again.
		/// </summary>
		protected internal bool IsValidName(System.String fileName, bool strictCheck)
		{
			if (fileName == null || fileName.Equals(""))
			{
					
				return false;
			}
			else if (StringUtil.Matches(fileName, ".*[\\/:*?|\"].*") || fileName.Length > 252)
			{
					return false;
			}
				
			if (!strictCheck)
			{
				return true;
			}
                

            // Combining with the folder path and then comparing the parent folder rejects names
            // that resolve somewhere other than the template folder itself.
            System.IO.FileInfo f = new System.IO.FileInfo(Path.Combine(dir.FullName, fileName));
				if (!f.Exists)
				{
                    try
                    {
                        bool rval = IOUtils.Create(f);
                        if (rval)
                        {
                            IOUtils.Delete(f);
                        }
                        // check if file is really in templates dir.
                        if (Directory.GetParent(f.FullName).FullName != dir.FullName)
                        {
                            return false;
                        }
                        // For a new name, the result is whether the trial create succeeded. An
                        // IOException during that test counts as invalid.
                        return rval;
                    }
                    catch (IOException)
                    {
                        return false;
                    }
				}
                return Directory.GetParent(f.FullName).FullName == dir.FullName;		
        }
		
		protected internal System.Object ShowMessageDialog(System.String title, System.String message, int type)
		{
			return ShowMessageDialog(title, message, type, - 1);
		}
		
		/// <summary>
		/// An optionType of -1 shows a plain message and returns null. Any other value shows a
		/// confirm box and returns its answer.
		/// </summary>
		protected internal System.Object ShowMessageDialog(System.String title, System.String message, int messageType, int optionType)
		{
			if (optionType == - 1)
			{
				JOptionPane.ShowMessageDialog(this, message, title);
				return null;
			}
			else
                return JOptionPane.ShowConfirmDialog(this, message, title, optionType);
		}

        [Serializable]
        public sealed class AnonymousClassAbstractAction : AbstractAction
        {
            private readonly TemplateDialog outer_TemplateDialog;
            /// <summary>
            /// Escape is routed through ActionPerformed as an event whose source is the cancel
            /// button, so it closes the dialog exactly as Cancel does.
            /// </summary>
            public override void ActionPerformed(ActionEvent actionEvent)
            {
                this.outer_TemplateDialog.ActionPerformed(
                    new ActionEvent(this.outer_TemplateDialog.cancelButton, 8182, "cancel"));
            }
            public AnonymousClassAbstractAction(TemplateDialog templateDialog)
            {
                this.outer_TemplateDialog = templateDialog;
            }
        }
	}
}
