/*
 * Print job attribute type with no members.
 */
namespace net.awt
{
    public class JobAttributes
    {
    }
}
