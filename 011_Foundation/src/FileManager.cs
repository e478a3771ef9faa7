/*
 * Abstract file-operation contract whose methods report a FileOperationResult instead of throwing,
 * with outputs returned through out parameters. WorstResult folds many such results into one.
 */
using System.Collections.Generic;
using System.Linq;

namespace Foundation
{
    public abstract class FileManager
    {
        public abstract FileOperationResult Delete(string path);
        public abstract FileOperationResult Copy(string fromPath, string toPath);
        public abstract FileOperationResult GetDirectories(string path, out IEnumerable<string> result);
        public abstract FileOperationResult CreateDirectory(string path);
        public abstract FileOperationResult ReadAllText(string path, out string result);
        public abstract FileOperationResult WriteAllText(string path, string textToWrite);
        public abstract FileOperationResult WriteAllBytes(string path, byte[] bytes);
        public abstract bool Exists(string path);
        
        // Routine for grading a set of file operation results.  We want to see all fails, not a mix of soft/hard errors.
        public static FileOperationResult WorstResult(IEnumerable<FileOperationResult> results)
        {
            // Null counts as Failure, while an empty sequence runs to the end and returns Success.
            if (results == null)
                return FileOperationResult.Failure;

            // Materializing once keeps a lazy sequence from being enumerated by each check below.
            results = results.ToList();

            // Severity runs Failure, then NotPermitted, then NotFound. For example, {Success,
            // NotFound, NotPermitted} gives NotPermitted, and any value outside these three counts
            // as Success.
            if (results.Any(result => result == FileOperationResult.Failure))
                return FileOperationResult.Failure;

            if (results.Contains(FileOperationResult.NotPermitted))
                return FileOperationResult.NotPermitted;

            if (results.Contains(FileOperationResult.NotFound))
                return FileOperationResult.NotFound;

            return FileOperationResult.Success;
        }
    }
}
