// Stand-in for the Nevron UI suite, written from the project's callers (no registry serves it).
namespace Nevron.Serialization
{
    public enum PersistencyFormat { Xml, Binary }
}
