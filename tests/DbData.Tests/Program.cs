namespace DbData.Tests
{
    /// <summary>
    /// The entry point whose namespace dbSqliteInfo.AlterTables uses to find AlterDatabase.xml.
    /// </summary>
    public static class Program
    {
        public static void Main()
        {
        }
    }
}
