/*
 * Date model of a JSpinner; the spinner keeps the value in its native picker, so the model holds
 * nothing of its own.
 */
namespace net.swing
{
    public class SpinnerDateModel : AbstractSpinnerModel
    {
    }
}
