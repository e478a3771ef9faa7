/*
 * Factory methods for panel-based boxes. A vertical box uses the chart's vertical layout manager,
 * and a horizontal box uses a centered flow layout with no gaps. Struts are empty boxes with no
 * layout whose minimum and preferred size fix a single dimension.
 */
using net.awt;

namespace net.swing{

	public class Box : JPanel
	{
		public Box()
		{
		}

		public static Box CreateVerticalBox()
		{
            Box result = new Box();
            result.SetLayout(new valrinex.prochart.ui.VerticalLayoutManager());

            return result;
		}
		
		public static Box CreateHorizontalBox()
		{
            Box result = new Box();
            result.SetLayout(new FlowLayout(FlowLayout.CENTER, 0, 0));
            return result;
		}
		
		public static AWTComponent CreateHorizontalStrut(int width)
		{
            Box result = new Box();
            result.SetLayout(null);
            // The other dimension is 1 pixel, so a strut of width 10 asks for 10 by 1;
            // CreateVerticalStrut does the mirror image.
            Dimension dim = new Dimension(width , 1);
            result.SetMinimumSize(dim);
            result.SetPreferredSize(dim);
            return result;
		}
		
		public static AWTComponent CreateVerticalStrut(int height)
		{
            Box result = new Box();
            result.SetLayout(null);
            Dimension dim = new Dimension(1, height);
            result.SetMinimumSize(dim);
            result.SetPreferredSize(dim);
            return result;
		}
		
	}
}
