/*
 * Implements the FileManager operations on the local file system with System.IO, turning
 * exceptions into FileOperationResult codes instead of letting them escape. Most operations go
 * through PerformFileOperation, while ReadAllText and GetDirectories catch their own exceptions
 * and hand back data through an out parameter. Deletion and directory copying take several steps;
 * they collect one result per step and report the one chosen by the base class's WorstResult. A
 * path that is an existing directory is handled with Directory methods; any other path is treated
 * as a file.
 */
using System;
using System.Collections.Generic;
using System.IO;

namespace Foundation
{
    public class WindowsFileManager : FileManager
    {
        public override FileOperationResult Delete(string path)
        {
            var results = new List<FileOperationResult> {};
            
            // Setting the attributes to Normal first lets File.Delete remove a file that is marked
            // read-only.
            if (!IsDirectory(path)) 
            {
                results.Add(PerformFileOperation(() => File.SetAttributes(path, FileAttributes.Normal)));
            }

            // Passing true to Directory.Delete removes the directory together with everything
            // inside it.
            results.Add(IsDirectory(path)
                            ? PerformFileOperation(() => Directory.Delete(path, true))
                            : PerformFileOperation(() => File.Delete(path)));

            return WorstResult(results);
        }

        public override FileOperationResult Copy(string fromPath, string toPath)
        {
            // A single file overwrites the target. A directory copy creates the target tree, and
            // copying a file over one that already exists fails that step.
            var directoryResult = FileOperationResult.Success;
            return IsDirectory(fromPath)
                       ? WorstResult(new List<FileOperationResult> { PerformFileOperation(() => directoryResult = CopyDirectory(fromPath, toPath)), directoryResult })
                       : PerformFileOperation(() => File.Copy(fromPath, toPath, true));
        }

        public override FileOperationResult CreateDirectory(string path)
        {
            return PerformFileOperation(() => Directory.CreateDirectory(path));
        }

        public override FileOperationResult WriteAllText(string path, string textToWrite)
        {
            return PerformFileOperation(() => File.WriteAllText(path, textToWrite));
        }

        public override FileOperationResult WriteAllBytes(string path, byte[] bytes)
        {
            return PerformFileOperation(() => File.WriteAllBytes(path, bytes));
        }

        public override bool Exists(string path)
        {
            // A missing path is not a directory, so File.Exists decides, and it returns false.
            return IsDirectory(path) ? Directory.Exists(path) : File.Exists(path);
        }

        public override FileOperationResult ReadAllText(string path, out string result)
        {
            result = null;

            // A missing file returns NotFound before any read is tried. The catches below cover
            // the file vanishing, being locked or being refused between the check and the read.
            if (!File.Exists(path))
            {
                return FileOperationResult.NotFound;
            }

            try
            {
                result = File.ReadAllText(path);
            }
            catch (ArgumentException)
            {
                return FileOperationResult.Failure;
            }
            catch (PathTooLongException)
            {
                return FileOperationResult.Failure;
            }
            catch (NotSupportedException)
            {
                return FileOperationResult.Failure;
            }
            catch (DirectoryNotFoundException)
            {
                return FileOperationResult.NotFound;
            }
            catch (FileNotFoundException)
            {
                return FileOperationResult.NotFound;
            }
            catch (UnauthorizedAccessException)
            {
                return FileOperationResult.NotPermitted;
            }
            catch (System.Security.SecurityException)
            {
                return FileOperationResult.NotPermitted;
            }
            catch (IOException)
            {
                return FileOperationResult.Failure;
            }

            return FileOperationResult.Success;
        }

        public override FileOperationResult GetDirectories(string path, out IEnumerable<string> result)
        {
            result = null;

            if (!Directory.Exists(path))
            {
                return FileOperationResult.NotFound;
            }

            try 
            {
                // Returns the immediate subdirectories only, each path starting with the given
                // path. The result stays null whenever the code is not Success.
                result = Directory.GetDirectories(path);
            }
            catch (UnauthorizedAccessException)
            {
                return FileOperationResult.NotPermitted;
            }
            catch (ArgumentException)
            {
                return FileOperationResult.Failure;
            }
            catch (PathTooLongException)
            {
                return FileOperationResult.Failure;
            }
            catch (DirectoryNotFoundException)
            {
                return FileOperationResult.NotFound;
            }
            catch (IOException)
            {
                return FileOperationResult.Failure;
            }
            return FileOperationResult.Success;
        }

        /// <summary>
        /// FileNotFoundException and DirectoryNotFoundException derive from IOException, so they
        /// are caught before it and give NotFound. PathTooLongException also derives from
        /// IOException and therefore gives NotPermitted. Any other exception gives Failure.
        /// </summary>
        private static FileOperationResult PerformFileOperation(Action action)
        {
            try
            {
                action();
            }
            catch (FileNotFoundException)
            {
                return FileOperationResult.NotFound;
            }
            catch (DirectoryNotFoundException)
            {
                return FileOperationResult.NotFound;
            }
            catch (ArgumentException)
            {
                return FileOperationResult.Failure;
            }
            catch (UnauthorizedAccessException)
            {
                return FileOperationResult.NotPermitted;
            }
            catch (System.Security.SecurityException)
            {
                return FileOperationResult.NotPermitted;
            }
            catch (IOException)
            {
                return FileOperationResult.NotPermitted;
            }
            catch (NotSupportedException)
            {
                return FileOperationResult.Failure;
            }
            catch (Exception)
            {
                return FileOperationResult.Failure;
            }

            return FileOperationResult.Success;
        }

        /// <summary>
        /// Creates the target root first, then every subdirectory, then copies every file,
        /// recording one result per step. Doing the directories first ensures each file's
        /// destination folder exists.
        /// </summary>
        private static FileOperationResult CopyDirectory(string fromPath, string toPath)
        {
            var results = new List<FileOperationResult>
                              {
                                  PerformFileOperation(() => Directory.CreateDirectory(toPath))
                              };

            foreach (var dirPath in Directory.GetDirectories(fromPath, "*", SearchOption.AllDirectories))
            {
                // Target paths swap the fromPath prefix for toPath. Example: copying from C:\a to
                // C:\b maps C:\a\x\y to C:\b\x\y. Both paths must either end with a separator or
                // both not, or the pieces join wrongly.
                var newDirectoryName = toPath + dirPath.Substring(fromPath.Length);
                results.Add(PerformFileOperation(() => Directory.CreateDirectory(newDirectoryName)));
            }

            foreach (var newPath in Directory.GetFiles(fromPath, "*.*", SearchOption.AllDirectories))
            {
                var source = newPath;
                var destination = toPath + newPath.Substring(fromPath.Length);
                // File.Copy is called without overwrite, so an existing destination file raises
                // IOException, which this step records as NotPermitted.
                results.Add(PerformFileOperation(() => File.Copy(source, destination)));
            }

            return WorstResult(results);
        }

        private static bool IsDirectory(string path)
        {
            // True only for an existing path whose attributes include Directory; a missing path or
            // a file gives false.
            return Directory.Exists(path) && (File.GetAttributes(path) & FileAttributes.Directory) == FileAttributes.Directory;
        }        
    }
}
