/*
 * Prints one landscape page through a PrintDocument and hands the page's drawing surface to an
 * overridable Paint method. The caller builds the job, calls ShowDialog so the user can pick a
 * printer, then calls Print. The print system then raises PrintPage, whose handler wraps the page
 * graphics, clips it to the margins, records the printer resolution and calls Paint. End disposes
 * the wrapped graphics afterwards.
 */
using System;
using System.Drawing;
using System.Drawing.Printing;
using System.Windows.Forms;
namespace net.awt
{
	
	public class PrintJob
	{
		protected Frame frame;
		protected string jobtitle;
		protected JobAttributes jobAttributes;
		protected PageAttributes pageAttributes;
		private System.Drawing.Printing.PrintDocument doc;
		private Graphics graphics;
		private int resolution;
		public PrintJob(Frame frame, string jobtitle, JobAttributes jobAttributes, PageAttributes pageAttributes)
		{
			this.frame = frame;
			this.jobtitle = jobtitle;
			this.jobAttributes = jobAttributes;
			this.pageAttributes = pageAttributes;
			doc = new System.Drawing.Printing.PrintDocument();
			doc.DefaultPageSettings.Landscape = true;
			doc.PrintPage += new System.Drawing.Printing.PrintPageEventHandler(this.Doc_PrintPage);
		}
		
		public bool ShowDialog()
		{
			bool Result = false;
			using(System.Windows.Forms.PrintDialog printDialog = new System.Windows.Forms.PrintDialog())
			{
				printDialog.Document = doc;
				printDialog.UseEXDialog = true;
				// Returns true only when the user confirms with OK; the frame's form owns the
				// dialog.
				if (printDialog.ShowDialog(frame.netForm) == System.Windows.Forms.DialogResult.OK)
					Result = true;
			}
			return Result;
		}
		
		public void  Print()
		{
			doc.Print();
		}
		
		/// <summary>
		/// HasMorePages is never set, so each Print call produces exactly one page.
		/// </summary>
		private void  Doc_PrintPage(System.Object sender, System.Drawing.Printing.PrintPageEventArgs e)
		{
			graphics = new Graphics2D(e.Graphics, true);
			graphics.printing = true;
			
			graphics.netGraphics.Clip = new System.Drawing.Region(e.MarginBounds);
			graphics.netGraphics.PageScale = 1f;
			graphics.netGraphics.PageUnit = System.Drawing.GraphicsUnit.Pixel;
			resolution = e.PageSettings.PrinterResolution.X;
			
			this.Paint(graphics);
		}
		
		virtual public void  Paint(Graphics g)
		{
		}
		
		public Graphics GetGraphics()
		{
			return graphics;
		}
		
		public int GetPageResolution()
		{
			return resolution;
		}
		
		/// <summary>
		/// Call this only after a page has been printed, because graphics is null before the first
		/// page and after an earlier End.
		/// </summary>
		public void  End()
		{
			graphics.Dispose();
			graphics = null;
		}
	}
}
