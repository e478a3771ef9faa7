/*
 * Action map whose constructor and Put only pass their signatures to test.Debug.Api, so nothing is
 * stored.
 */
using System;

namespace net.swing
{
    [Serializable()]
    public class ActionMap
    {
        public ActionMap()
        {
            test.Debug.Api("public net.swing.ActionMap()");
        }

        public void Put(object p1, net.swing.Action p2)
        {
            test.Debug.Api("public void net.swing.ActionMap.put(java.lang.Object,net.swing.Action)");
        }
    }
}
