/*
 * Hosts a ChartApplicationPanel as a JComponent: the constructor makes the wrapper the parent of
 * the panel's content panel, CreateControl returns the panel itself as the .NET control, and focus
 * requests go straight to the chart panel.
 */
using valrinex.prochart;
using valrinex.prochart.control;
using ILOG.J2CsMapping.NIO;
using ILOG.J2CsMapping.NIO.Channels;
using ILOG.J2CsMapping.Threading;
using ILOG.J2CsMapping.Util.Logging;
using net.lang;
using net.swing;

namespace valrinex.prochart.control {
	public class ChartApplicationPanelWrapper: JComponent {
		
		private ChartApplicationPanel appPanel;
		
		public ChartApplicationPanelWrapper(ChartApplicationPanel appPanel) {
			this.appPanel = appPanel;
			this.appPanel.contentPanel.SetParent(this);
		}
		
		public ChartApplicationPanel GetAppPanel() {
			return appPanel;
		}
		
		public override void RequestFocus() {
			appPanel.chart.GetChartPanel().RequestFocus();
		}
		
		protected override System.Windows.Forms.Control CreateControl() {
			return appPanel;
		}
	}
}
