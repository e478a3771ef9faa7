/*
 * Adds owner-aware showing and hiding to Window. A modal dialog is run with ShowDialog, which
 * blocks until the dialog is hidden or closed, while a modeless one is shown alongside its owner.
 * The modal flag is read at each SetVisible call. Dispose closes the form, so FormClosing handlers
 * still run.
 */
using System;
using System.Windows.Forms;

namespace net.awt
{
	/// <summary>A Dialog is a top level window with a title and a border
	/// that is typically used to take some form of input from the user.
	/// <p>
	/// It can be set to be either modal (blocks input to other
	/// windows when shown) or modeless (other windows are active while
	/// the dialog is shown).  <br>
	/// </summary>
	public class Dialog:  Window
	{
		private Window owner;

        private bool modal;

        public Dialog(Window owner)
        {
            this.owner = owner;
            // Setting the native Owner keeps the dialog above its owner form; a null owner leaves
            // the dialog unowned.
            if(owner != null)
                netForm.Owner = (Form) owner.netForm;
        }
        
        /// <summary>Sets up dialog modal or not. 
        /// Blocks user input to other top-level windows if true.
        /// <p>
        /// <b>Note</b>: Changing the modal flag effects only future showings
        /// of this dialog, currently visible dialogs are not affected.
        /// </summary>
        public void SetModal(bool modal)
        {
            this.modal = modal;
        }
        
        // AWT Imported Methods
        /// <returns>true if the dialog is visible; otherwise, false.</returns>
        public override bool IsVisible()
        {
            return netForm.Visible;
        }

        public override void SetVisible(bool visible)
        {
            // Repeated calls with the current state do nothing, so a second show never re-enters
            // ShowDialog.
            if(IsVisible() == visible)
                return;
            
            if(!visible) {
                if(!modal) {
                    if(owner != null)
                        owner.ToFront();
                    netForm.Hide();
                } else {
                    // Setting DialogResult on a form shown with ShowDialog ends that call, which
                    // is how a modal dialog is hidden.
                    netForm.DialogResult = DialogResult.OK;
                }
            } else {
                // if the location of the Dialog isn't within the owner, move it to the owner's location
                if(owner != null && !owner.GetBounds().Contains(GetLocation())) {
                    SetLocation(owner.GetLocation());                    
                }

                if(modal)
                    netForm.ShowDialog();
                else
                    netForm.Show();
            }
        }
        
		/// <summary>Closes this dialog.
		/// </summary>
        public override void Dispose()
        {
            netForm.Close();
        }

	}
}
