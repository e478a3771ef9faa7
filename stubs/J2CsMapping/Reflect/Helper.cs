/*
 * Stand-in for the ILOG.J2CsMapping run-time of the Java-to-C# translator (not available from any
 * registry), written from its callers: Class.forName, getMethod and Method.invoke. Types are found
 * by full name in every loaded assembly (the VB host supplies the chart's data producer class by
 * name), and method names match without regard to case, since Java's getX is C#'s GetX.
 */
using System;
using System.Reflection;

namespace ILOG.J2CsMapping.Reflect
{
    public static class Helper
    {
        /// <summary>
        /// The type of that full name from any loaded assembly, or from an assembly named by a
        /// leading part of the name (e.g. "Processing" for "Processing.com.x.Y"). Throws
        /// TypeLoadException when there is none.
        /// </summary>
        public static Type GetNativeType(string name)
        {
            Type t = Type.GetType(name);
            if (t != null)
                return t;
            foreach (Assembly a in AppDomain.CurrentDomain.GetAssemblies())
            {
                t = a.GetType(name);
                if (t != null)
                    return t;
            }
            for (int dot = name.LastIndexOf('.'); dot > 0; dot = name.LastIndexOf('.', dot - 1))
            {
                try
                {
                    t = Assembly.Load(name.Substring(0, dot)).GetType(name);
                    if (t != null)
                        return t;
                }
                catch (Exception)
                {
                }
            }
            throw new TypeLoadException("class not found: " + name);
        }

        /// <summary>The method of that name and parameter types (none when null), or null.</summary>
        public static MethodInfo GetMethod(Type type, string name, Type[] parameterTypes)
        {
            return type.GetMethod(name,
                BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.Static | BindingFlags.IgnoreCase,
                null, parameterTypes ?? Type.EmptyTypes, null);
        }

        public static object Invoke(MethodInfo method, object target, object[] args)
        {
            return method.Invoke(target, args);
        }
    }
}
