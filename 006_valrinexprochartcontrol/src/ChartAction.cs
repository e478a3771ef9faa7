/*
 * A menu action bound to a chart panel. ActionPerformed reflectively invokes the stored method on
 * that panel with the fixed argument array given at construction, and any exception it throws is
 * logged instead of propagating to the caller.
 */
using System;
using System.Reflection;
using ILOG.J2CsMapping.Reflect;
using net.awt.events;
using net.swing;

namespace valrinex.prochart.control
{
	[Serializable]
	public class ChartAction:AbstractAction
	{
		internal const long serialVersionUID = 1L;
		
		internal MethodInfo actionMethod;
		
		internal ChartApplicationPanel chart;
		
		internal System.Object[] args;
		
		public ChartAction(ChartApplicationPanel chart_0, MethodInfo method, System.Object[] args_1)
		{
			this.chart = chart_0;
			this.actionMethod = method;
            this.args = args_1;
        }
		
		public override void  ActionPerformed(ActionEvent e)
		{
			try
			{
				ILOG.J2CsMapping.Reflect.Helper.Invoke(actionMethod, this.chart, args);
			}
			catch (System.Exception ex)
			{
				Util.Log(ex);
			}
		}
	}
}
