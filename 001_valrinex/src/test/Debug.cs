/*
 * Api takes a signature string and returns at once; neither member does anything.
 */
namespace test
{
	public class Debug
	{
		public static void Api(string sig)
		{
		}
		public Debug()
		{
		}
	}
}
