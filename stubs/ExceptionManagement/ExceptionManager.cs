// Stand-in for Microsoft.ApplicationBlocks.ExceptionManagement, outside code that no registry
// serves. Publish writes the exception where an operator can read it: standard error.
using System;

namespace Microsoft.ApplicationBlocks.ExceptionManagement
{
    public static class ExceptionManager
    {
        public static void Publish(Exception exception)
        {
            Console.Error.WriteLine(exception.GetType().FullName + ": " + exception.Message);
            Console.Error.WriteLine(exception.StackTrace);
        }
    }
}
