/*
 * Joins path segments left to right with Path.Combine; an empty sequence makes Aggregate throw.
 */
using System.Collections.Generic;
using System.Linq;
using System.IO;

namespace Foundation
{
    public static class FileUtils
    {
        public static string BuildPath(IEnumerable<string> paths)
        {
            return paths.Aggregate(Path.Combine);
        }
    }
}
