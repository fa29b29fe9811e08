using System;

namespace PRIRADEX.aws.SkinDesigner.CustomClasses
{
    /// <summary>
    /// Holds an error message that can be bound onto a GUI.
    /// </summary>
    public class ErrorInfo
    {
        #region Properties

        /// <summary>
        /// Error Message text
        /// </summary>
        public string ErrorMessage { get; set; }

        #endregion

        #region Constructors

        /// <summary>
        /// Initiating a new instance of an error object.
        /// </summary>
        /// <param name="errorMessage">Error Message which appears in GUI.</param>
        public ErrorInfo(String errorMessage)
        {
            // The message may be null; the parameterless constructor leaves it unset.
            this.ErrorMessage = errorMessage;
        }

        /// <summary>
        /// Initiating a new instance of an error object without text.
        /// </summary>
        public ErrorInfo() { }

        #endregion
    }
}
