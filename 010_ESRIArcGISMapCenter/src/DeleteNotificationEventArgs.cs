/*
 * Defines the event-argument types that carry the outcome of asynchronous operations to
 * subscribers. Most of them pair a typed result with a System.Exception, so a handler can check
 * Error before it reads the result. NewGroupEventArgs adds an OnlineError of the Error type, and
 * FindUserNameEventArgs adds an untyped Data slot. CallState is an internal pairing of a callback
 * with caller data. DownloadStringCompletedEventArgs2 follows the AsyncCompletedEventArgs pattern,
 * where reading Result rethrows a failure or cancellation.
 */
using System;
using System.Windows.Threading;
using System.ComponentModel;

namespace ESRI.ArcGIS.MapCenter
{
    public class DeleteNotificationEventArgs : EventArgs
    {
        public DeleteNotificationResult result
        {
            get;
            set;
        }

        public System.Exception Error
        {
            get;
            set;
        }
    }
    public class AnsweredMessageEventArgs : EventArgs
    {
        public AnsweredMessageResult result
        {
            get;
            set;
        }

        public System.Exception Error
        {
            get;
            set;
        }
    }

    public class NewGroupEventArgs : EventArgs
    {
        public OnlineSearchGroupItem result
        {
            get;
            set;
        }

        public System.Exception Error
        {
            get;
            set;
        }

        /// <summary>
        /// OnlineError holds an Error object, a different type from the System.Exception in the
        /// Error property, so this class has two separate failure slots that a handler may need to
        /// inspect.
        /// </summary>
        public Error OnlineError
        {
            get;
            set;
        }
    }

    public class GroupOpEventArgs : EventArgs
    {
        public GroupOpResult result
        {
            get;
            set;
        }

        public System.Exception Error
        {
            get;
            set;
        }
    }

    public class CommentOpEventArgs : EventArgs
    {
        public CommentOpResult result
        {
            get;
            set;
        }

        public System.Exception Error
        {
            get;
            set;
        }
    }

    public class UpdateItemEventArgs : EventArgs
    {
        public UpdateItemResult result
        {
            get;
            set;
        }

        public System.Exception Error
        {
            get;
            set;
        }
    }

    public class UnshareItemsEventArgs : EventArgs
    {
        public UnshareItemsResult Result
        {
            get;
            set;
        }

        public System.Exception Error
        {
            get;
            set;
        }
    }

    public class UnshareItemEventArgs : EventArgs
    {
        public UnshareItemResult Result
        {
            get;
            set;
        }

        public System.Exception Error
        {
            get;
            set;
        }
    }

    public class ShareItemEventArgs : EventArgs
    {
        public ShareItemResult Result
        {
            get;
            set;
        }

        public System.Exception Error
        {
            get;
            set;
        }
    }

    public class FindUserNameEventArgs : EventArgs
    {
        public OnlineFindUserResponse result
        {
            get;
            set;
        }

        public System.Exception Error
        {
            get;
            set;
        }

        /// <summary>
        /// Data is typed as object, so a handler must cast it back to whatever type the caller
        /// stored.
        /// </summary>
        public object Data
        {
            get;
            set;
        }
    }

    /// <summary>
    /// Both properties are object, so code that reads a CallState must cast Callback to a delegate
    /// type before invoking it and must cast Data to its real type.
    /// </summary>
    internal class CallState
    {
        public Object Callback
        {
            get;
            set;
        }

        public Object Data
        {
            get;
            set;
        }
    }

    /// <summary>
    /// Adds a string Result to AsyncCompletedEventArgs, which keeps the standard Error, Cancelled
    /// and UserState semantics; the constructor is internal, so only this assembly can create
    /// instances.
    /// </summary>
    public class DownloadStringCompletedEventArgs2
        : AsyncCompletedEventArgs
    {
        //Declaration
        private string m_Result = String.Empty;

        //Construction
        internal DownloadStringCompletedEventArgs2
            (string result,
             Exception exception,
             bool cancelled,
             object userToken) :
                base(exception, cancelled, userToken)
        {
            // The String.Empty initializer is always overwritten here, so Result returns whatever
            // string was passed in, including null.
            m_Result = result;
        }

        //Public properties
        public string Result
        {
            // RaiseExceptionIfNecessary throws a TargetInvocationException wrapping Error when the
            // operation failed, or an InvalidOperationException when it was cancelled, so handlers
            // should test Error and Cancelled before reading Result.
            get
            {
                // Raise an exception if the operation failed or 
                // was canceled.
                base.RaiseExceptionIfNecessary();

                // If the operation was successful, return the 
                // property value.
                return m_Result;
            }
        }
    } //End of class DownloadStringCompletedEventArgs2
}
