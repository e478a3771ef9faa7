/*
 * Key-binding map whose constructor and Put only pass their signatures to test.Debug.Api, so no
 * binding is stored.
 */
using System;

namespace net.swing
{
    [Serializable()]
    public class InputMap
    {
        public InputMap()
        {
            test.Debug.Api("public net.swing.InputMap()");
        }

        public void Put(net.swing.KeyStroke p1, object p2)
        {
            test.Debug.Api("public void net.swing.InputMap.put(net.swing.KeyStroke,java.lang.Object)");
        }
    }
}
