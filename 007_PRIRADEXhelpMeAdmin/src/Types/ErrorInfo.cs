/*
 * Error details that carry a message and its format parameters; the node variant adds a path, an
 * exception and an error identifier.
 */
using System;
using System.Collections.Generic;

namespace PRIRADEX.helpMe.Admin.Types
{
    public class ErrorInfo
    {
        public string ErrorMessage { get; set; }
        public List<string> Parameters { get; set; }
    }

    public class NodeErrorInfo : ErrorInfo
    {
        public string Path { get; set; }
        public Exception Exception { get; set; }
        public string ErrorId { get; set; }
    }
}
