/*
 * Stand-in for the ILOG.J2CsMapping run-time of the Java-to-C# translator (not available from any
 * registry). The translated files import these namespaces but use nothing from them; each holds
 * only this internal marker so that the namespace exists.
 */
namespace ILOG.J2CsMapping.NIO { internal class NamespaceMarker { } }
namespace ILOG.J2CsMapping.NIO.Channels { internal class NamespaceMarker { } }
namespace ILOG.J2CsMapping.Threading { internal class NamespaceMarker { } }
namespace ILOG.J2CsMapping.Extensions { internal class NamespaceMarker { } }
namespace ILOG.J2CsMapping.NamedParameters { internal class NamespaceMarker { } }
namespace ILOG.J2CsMapping.NamingConvention { internal class NamespaceMarker { } }
namespace ILOG.J2CsMapping.Reflection { internal class NamespaceMarker { } }
