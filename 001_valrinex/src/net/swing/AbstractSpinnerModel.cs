/*
 * Abstract spinner model base with an empty constructor.
 */
namespace net.swing
{
    public abstract class AbstractSpinnerModel : SpinnerModel
    {
        public AbstractSpinnerModel()
        {
        }
    }
}
