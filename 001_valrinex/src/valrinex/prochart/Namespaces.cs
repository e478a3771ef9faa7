/*
 * Namespaces that the chart's files import (from the packages of the original program) but take
 * nothing from. Each holds only an internal marker, so that the namespace exists here and for the
 * assemblies that import it too (valrinex.prochart.control imports studies.oscillator).
 */
namespace valrinex.prochart.ChartStates { internal class NamespaceMarker { } }
namespace valrinex.prochart.menu { internal class NamespaceMarker { } }
namespace valrinex.prochart.commands { internal class NamespaceMarker { } }
namespace valrinex.prochart.command { internal class NamespaceMarker { } }
namespace valrinex.prochart.script { internal class NamespaceMarker { } }
namespace valrinex.prochart.util { internal class NamespaceMarker { } }
namespace valrinex.prochart.gui { internal class NamespaceMarker { } }
namespace valrinex.prochart.io { internal class NamespaceMarker { } }
namespace valrinex.prochart.chartframework { internal class NamespaceMarker { } }
namespace valrinex.prochart.algorithms { internal class NamespaceMarker { } }
namespace valrinex.prochart.chart.data { internal class NamespaceMarker { } }
namespace valrinex.prochart.studies.trendindicators { internal class NamespaceMarker { } }
namespace valrinex.prochart.studies.strategies { internal class NamespaceMarker { } }
namespace valrinex.prochart.studies.oscillator { internal class NamespaceMarker { } }
namespace net.awt.print { internal class NamespaceMarker { } }
namespace net.datatransfer { internal class NamespaceMarker { } }
namespace net.XML { internal class NamespaceMarker { } }
