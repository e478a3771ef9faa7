/*
 * Builds a popup that places orders at the price under the cursor. BuildPopupMenu turns the click
 * y into a price, reads the instrument's ISIN and adds a quantity entry plus six order entries.
 * Choosing an entry calls ActionPerformed, which either asks for the quantity and shows the menu
 * again, or passes the order code, ISIN, price and quantity to every TradeListener. The click
 * location and listener list from the last build are kept for that step.
 */
namespace valrinex.prochart {
using System.Collections;
using ILOG.J2CsMapping.Text;
using valrinex.prochart.chart;
using valrinex.prochart.orders;

/// Build a trade popup menu on the fly.
/// 
/// Usage:
/// 
/// TradeMenu tm = new TradeMenu(chartPanel);
/// JPopupMenu pm = tm.BuildPopupMenu(comp, x, y, listeners);
/// pm.Show(comp, x, y);
public class TradeMenu : net.awt.events.ActionListener {

    /// <summary>
    /// Order codes; each equals the position of its label in menuItems, which is also the action
    /// command its menu entry sends back.
    /// </summary>
    public const int MARKET_BUY = 0;

    public const int MARKET_SELL = 1;

	public const int LIMIT_BUY = 2;

	public const int LIMIT_SELL = 3;

	public const int STOP_BUY = 4;

	public const int STOP_SELL = 5;
	
	private net.awt.Point lastLocation;

	private net.awt.AWTComponent parentComp;

	private net.swing.JMenuItem quantityItem;

	private string quantityLabel;

	private net.swing.JTextField quantityField;
	
	private net.swing.JPanel quantityPanel;

	internal OrderChangeListener orderChangeListener = null;

	internal ChartPanel chartPanel = null;

	internal double price = 0;

	internal string isin = null;

	/// <summary>
	/// Its decimal count is reset from the data handler on every build.
	/// </summary>
	private DummyFormat priceFormatter = DummyFormat.GetNumberInstance();

    private IList listeners = null;
	
	//Locales

	internal string[] menuItems = new string[] {
		Strings.GetString("TradeMenu.marketBuyMenuItem"),
		Strings.GetString("TradeMenu.marketSellMenuItem"),
		Strings.GetString("TradeMenu.limitBuyMenuItem"),
		Strings.GetString("TradeMenu.limitSellMenuItem"),
		Strings.GetString("TradeMenu.stopBuyMenuItem"),
		Strings.GetString("TradeMenu.stopSellMenuItem")
	};

	internal net.swing.JPopupMenu popupMenu = null;

	public  TradeMenu(ChartPanel cp) {
		chartPanel = cp;
	}

	/// Method BuildPopupMenu.
	/// @param c
	/// @param x
	/// @param y
	/// @param listeners
	/// @return JPopupMenu
	public net.swing.JPopupMenu BuildPopupMenu(net.awt.AWTComponent c, int x, int y, IList listeners) {
        lastLocation = new net.awt.Point(x, y); 
        parentComp = c; 
        this.listeners = listeners;
        // The minimum and maximum fraction digits both follow the data handler, so prices always
        // show exactly that many decimals.
        priceFormatter.SetMaximumFractionDigits(chartPanel.dataHandler.decimals);
        priceFormatter.SetMinimumFractionDigits(chartPanel.dataHandler.decimals);
        price = GetPrice(y);
        isin = chartPanel.dataHandler.GetISIN();
        net.swing.JPanel p = new net.swing.JPanel();
        p.SetLayout(new net.awt.FlowLayout(net.awt.FlowLayout.LEFT));
        // The quantity field sits in a panel that is shown only inside a dialog when the quantity
        // entry is chosen, and the field is kept between menu actions.
        quantityField = new valrinex.prochart.ui.NumericTextField("");
        quantityField.SetColumns(10);
        quantityLabel = Strings.GetString("TradeMenu.qty");
        p.Add(new net.swing.JLabel(quantityLabel));
        p.Add(quantityField);
        
        quantityPanel = p;

        popupMenu = new net.swing.JPopupMenu();

        quantityItem = new net.swing.JMenuItem(quantityLabel + " ..."); //$NON-NLS-1$
        quantityItem.SetActionCommand("q"); //$NON-NLS-1$
        quantityItem.AddActionListener(this);
        // Index 0 holds the quantity entry with the command "q"; the order entries follow the
        // separator.
        popupMenu.Insert(quantityItem, 0);
        popupMenu.AddSeparator();
        string s;
        for (int i = 0; i < menuItems.Length; i++) {
            s = menuItems[i];
            // The <price> marker in each label is replaced by the formatted price of the click.
            s = s.Replace("<price>", priceFormatter.Format(price)); //$NON-NLS-1$
        	
            net.swing.JMenuItem item = new net.swing.JMenuItem(s);
            // The command is the array index, so it matches the order code constants.
            item.SetActionCommand("" + i); //$NON-NLS-1$
            item.AddActionListener(this);
            popupMenu.Add(item);
        }
		return popupMenu;
	}

    /// Method ShowPopupMenu.
    /// @param c
    /// @param x
    /// @param y
    /// @param listeners
    public void ShowPopupMenu(net.awt.AWTComponent c, int x, int y, IList listeners) {
        BuildPopupMenu(c, x, y, listeners);
		
        popupMenu.Show(c, x, y);
        quantityField.GrabFocus();
    }

	/// Method GetPrice.
	/// @param y
	/// @return double
	public double GetPrice(int y) {
		// Screen y runs downward, so it is flipped against maxY before the price window's
		// transform turns it into a price.
		return chartPanel.innerChart.priceWindow.GetGeometryTransform().
		YValue(chartPanel.innerChart.GetGlobals().maxY - y);
	}

	/// Method SetOrderChangeListener.
	/// @param ocl
	public void SetOrderChangeListener(OrderChangeListener ocl) {
		orderChangeListener = ocl;
	}

	private void UpdateQuantity() {
		// Shows the entered quantity in the label of the quantity entry.
		quantityItem.netItem.Text = quantityLabel + " " + quantityField.GetText();
	}

	public virtual void ActionPerformed(net.awt.events.ActionEvent e) {
		if (e.GetActionCommand() == "q") { //$NON-NLS-1$
			// The quantity entry opens an untitled dialog holding the quantity panel at the click
			// point, then updates the label and reopens the menu.
			net.swing.JDialog d = new net.swing.JOptionPane(null, -1, 0).CreateDialog(chartPanel, ""); //$NON-NLS-1$
			d.GetContentPane().Add(quantityPanel);
			net.awt.Point p = parentComp.GetLocationOnScreen();
			// lastLocation is relative to the component, so it is added to the component's screen
			// position.
			p.Translate(lastLocation.x, lastLocation.y);
			d.SetLocation(p);
			d.SetVisible(true);
			// The quantity panel is taken out first, so closing the dialog does not dispose it.
			d.GetContentPane().Remove(quantityPanel);
			d.Dispose();
			UpdateQuantity();
			popupMenu.Show(parentComp, lastLocation.x, lastLocation.y);
		} else {
			int i = System.Int32.Parse(e.GetActionCommand());
			try {
				// An empty or non-integer quantity throws FormatException, which is caught, so no
				// listener is called.
				int quantity = System.Int32.Parse(quantityField.GetText());
                // Listeners are called from last to first.
                for (int c = listeners.Count - 1; c >= 0; c--) {
                    ((TradeListener) listeners[c])
                        .OnTradeActionPerformed(i, isin, price, quantity);
                }
			} catch (System.FormatException) {
				//ignore
			}
        }
		// Runs after both kinds of entry and clears the panel's pending mouse actions.
		chartPanel.ClearPendingMouseActions();
	}
}
}
