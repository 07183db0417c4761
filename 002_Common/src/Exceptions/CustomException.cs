using System;

namespace Common.Exceptions
{
    /// <summary>
    /// This class implements a custom exceptions class
    /// </summary>
    public class CustomException : Exception
    {
        /// <summary>
        /// The reason for this exception
        /// </summary>
        private readonly string m_MessageException;

        /// <summary>
        /// A saved exception
        /// </summary>
        private readonly Exception m_InnerException;

        /// <summary>
        /// Retrieves the reason for this exception
        /// </summary>
        public new string Message
        {
            get
            {
                return m_MessageException;
            }
        }

        /// <summary>
        /// Retrieves the saved exception
        /// </summary>
        public new Exception InnerException
        {
            get
            {
                return m_InnerException;
            }
        }

        /// <summary>
        /// Default constructor
        /// </summary>
        /// <param name="aMessage">The message to save</param>
        /// <param name="aInnerException">The exception to save</param>
        public CustomException(string aMessage, Exception aInnerException)
        {
            m_InnerException = aInnerException;
            m_MessageException = aMessage;
        }
    }
}
