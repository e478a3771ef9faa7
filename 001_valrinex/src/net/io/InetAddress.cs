/*
 * Host address type that the Socket emulation's constructors name; like Socket, it connects
 * nothing and holds nothing.
 */
namespace net.io
{
    public class InetAddress
    {
    }
}
