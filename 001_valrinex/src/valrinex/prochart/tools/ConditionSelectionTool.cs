/*
 * A chart mouse tool for choosing what an alert condition applies to. Hovering highlights eligible
 * trendlines under the cursor, and a press opens a ConditionSetDialog, either a new one or the one
 * given to the constructor, filled with the clicked window and its Y value. The no-argument
 * constructor also starts a background thread that polls hasClicked and shows an InfoDialog on the
 * UI thread if no press comes within WAIT_TIME. SetChartPanel must be called before any mouse
 * event and before that timer runs out, since both paths use panel.
 */
using System;
using System.Threading;
using net.awt.events;
using ILOG.J2CsMapping.Collections;
using valrinex.prochart.chart;
using valrinex.prochart.chart.data;
using valrinex.prochart.ui;

namespace valrinex.prochart.tools {

	public class ConditionSelectionTool : MouseActionProcessor, net.lang.Runnable {

		#region Defines

    /// <summary>
    /// This is the total wait before the help dialog appears. Run polls in 500 ms steps, so the
    /// dialog is shown after the sixth sleep.
    /// </summary>
    internal const long WAIT_TIME = 3000; //milliseconds

		#endregion

		#region Members
		
		internal ChartPanel      panel = null;
		
		internal ConditionSetDialog workingConditionSetupDialog = null;
		
		internal Thread          timerThread = null;
		/// <summary>
		/// Set by ProcessMousePress on the UI thread and read by the timer thread; once it is true,
		/// the polling loop ends without showing the dialog.
		/// </summary>
		internal bool                   hasClicked = false;
		
		private  InfoDialog             infoDialog = null;
		#endregion

		#region Constructors

		public ConditionSelectionTool() {
		
      if (timerThread == null) {
        // Only this constructor starts the timer, so a tool built around an existing dialog never
        // shows the info dialog.
        timerThread = new Thread(new ThreadStart(Run));
        timerThread.Start();
      }
		     
    }

    public ConditionSelectionTool(ConditionSetDialog newConditionTarget) {
      workingConditionSetupDialog = newConditionTarget;
    }

		#endregion

		#region Methods

		/// <summary>
		/// Click, drag and release are answered with 2 and otherwise ignored.
		/// </summary>
		public virtual int ProcessMouseClick(MouseEvent e) {

      return MouseActionProcessor_Constants.ACTION_IGNORED;
    }
		
		public virtual int ProcessMouseDrag(MouseEvent e) { 
		
      return MouseActionProcessor_Constants.ACTION_IGNORED;
    }
		
		/// <summary>
    /// Highlights trendlines when the mouse is hovering over them.
		/// </summary>
		/// <param name="evt">A value of type 'MouseEvent'</param>
		/// <returns>A value of type 'int'</returns>
		public virtual int ProcessMouseMove(MouseEvent evt) {
		 
      FinanceChart fc = panel.innerChart;
      
      IIterator i = new IteratorAdapter(
      fc.GetPickables().GetEnumerator());
      net.awt.Point cursor = evt.GetPoint();
      // The highlight is cleared first so it disappears once the cursor leaves every line. When
      // several eligible lines contain the cursor, the last one enumerated wins.
      panel.SetHighlightedItem(null);
      
      while (i.HasNext()) {
        Pickable p = (Pickable)i.Next();
        
        if (p.Contains(cursor) && p is Trendline) {
          // Oval, Triangle, Rectangle and Pitchfork pass the Trendline test but are excluded here,
          // as are lines that already have a conditionSetOwner.
          if (!(p is Oval) && !(p is Triangle) && !(p is Rectangle) && !(p is Pitchfork) && ((Trendline)p).conditionSetOwner == null)
          panel.SetHighlightedItem(p);
        }
      }
      return MouseActionProcessor_Constants.ACTION_CONSUMED;
    }
		
		/// <summary>
    /// Conditions are not show-able on chart -- so we indicate that this
    /// is not a draw tool.
		/// </summary>
		/// <returns>A value of type 'boolean'</returns>
		public virtual bool IsDrawTool() {
      
      return false;
    }
		
		/// <summary>
    /// Pops up a 'new/edit condition' dialog.
    /// </summary>
		/// <param name="e">A value of type 'MouseEvent'</param>
		/// <returns>A value of type 'int'</returns>
		public virtual int ProcessMousePress(MouseEvent e) {
    
      // This may be null when the press is not over a highlighted line, and it is passed on to
      // AddNewCondition as is.
      object selected = panel.GetHighlightedItem();
	      
	      //only if the dialog has not was not poped up by the user
        ConditionSetDialog c;
        if (workingConditionSetupDialog == null) c = new ConditionSetDialog(panel, CommandProcessor.GetNearestJFrame(panel), true); else c = workingConditionSetupDialog;
        
        // Finds the chart window under the press point and converts the point to a data value in
        // that window; its Y becomes the click value offered to the dialog.
        ChartWindow w = panel.innerChart.GetWindow(panel.innerChart.GetWindow(e.GetPoint()));
        if (w == null) return MouseActionProcessor_Constants.ACTION_IGNORED;
        var datum = panel.DatumForPoint(e.GetPoint(), w.GetWindowID());
        if (datum == null) return MouseActionProcessor_Constants.ACTION_IGNORED;
        double thresh = datum.GetY();  
         
        c.SetClickVal(thresh);
        c.AddNewCondition(w, selected);
        c.SetVisible(true);
        
        // Ends the timer thread's wait, so the info dialog is not shown after the user has already
        // acted.
        hasClicked = true;
      
      return MouseActionProcessor_Constants.ACTION_COMPLETE;
    }
		
		public virtual int ProcessMouseRelease(MouseEvent e) {
      
      return MouseActionProcessor_Constants.ACTION_IGNORED;
    }

		public virtual void SetChartPanel(ChartPanel p) {
		
      panel = p;
    }
		
		public virtual void Run() {
      // Returns at once when a dialog was supplied.
      if (workingConditionSetupDialog != null) return;
      
      try {
        long waitTime = 500;
        long time = 0;
        
        while (!hasClicked) {
          Thread.Sleep((int)waitTime);
          
          time += waitTime;
          
          //goto the second place the user might look if he has not opened the window yet.
          if (time >= WAIT_TIME) {
            PopInfoDialog();
            return;
          }
        }
      }catch(ThreadInterruptedException){ }
    }
    
    private void PopInfoDialog() {
      net.awt.AWTComponent f = panel.GetParent();
      // Climbs the component tree to the first JFrame to use as the dialog owner; if there is
      // none, f ends up null.
      while(f != null && !(f is net.swing.JFrame)) 
        f = f.GetParent();
      
      infoDialog = new InfoDialog((net.swing.JFrame)f);
      
      // The dialog is built on the timer thread but shown through InvokeLater on panel.netControl,
      // so it is positioned and displayed on the UI thread.
      net.swing.SwingUtilities.InvokeLater(new ShowInfoDialogTask(this), panel.netControl);
    }

    public sealed class ShowInfoDialogTask : net.lang.Runnable {
      private readonly ConditionSelectionTool tool;

      public ShowInfoDialogTask(ConditionSelectionTool tool) {
        this.tool = tool;
      }

      public void Run() {
        // Places the dialog 50 pixels right of and below the panel's top-left corner on screen.
        tool.infoDialog.SetLocation(tool.panel.GetLocationOnScreen().x + 50, tool.panel.GetLocationOnScreen().y + 50);
        tool.infoDialog.SetVisible(true);
        tool.infoDialog.ToFront();
      }
    }

    [Serializable]
		private class InfoDialog : net.swing.JDialog, ActionListener {
		
      internal net.swing.JButton     okButton = new net.swing.JButton(  Strings.GetString("AlertSelectionToolInformation.okButton"));
      internal net.swing.JLabel     infoMessage = new net.swing.JLabel(Strings.GetString("AlertSelectionToolInformation.message"));
      
      internal InfoDialog(net.swing.JFrame f) : base(f, Strings.GetString("AlertSelectionToolInformation.frameTitle"), true) {
        net.swing.JPanel mainPanel = new net.swing.JPanel(new net.awt.BorderLayout());
        
        mainPanel.Add(infoMessage, net.awt.BorderLayout.CENTER);
        infoMessage.SetBorder(net.swing.BorderFactory.CreateEmptyBorder(5, 5, 5, 5));
        
        net.swing.JPanel buttonPanel = new net.swing.JPanel(new net.awt.FlowLayout(net.awt.FlowLayout.RIGHT));
        buttonPanel.Add(okButton);
        mainPanel.Add(buttonPanel, net.awt.BorderLayout.SOUTH);
        // The dialog listens to its own OK button and disposes itself when it is clicked.
        okButton.AddActionListener(this);
        
        SetContentPane(mainPanel);
        Pack();
      }
      
      public virtual void ActionPerformed(ActionEvent e) {
      
        Dispose();
      }
    }
		#endregion
	}
}
