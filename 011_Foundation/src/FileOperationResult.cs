/*
 * Outcome of a FileManager operation: done, the path was missing, access was refused, or any
 * other failure. FileManager.WorstResult ranks them Failure, NotPermitted, NotFound, Success.
 */
namespace Foundation
{
    public enum FileOperationResult
    {
        Success,
        NotFound,
        NotPermitted,
        Failure
    }
}
