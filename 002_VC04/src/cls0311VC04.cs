using System;
using System.Collections.Generic;
using System.Runtime.CompilerServices;
using Microsoft.VisualC;

namespace VC04
{
    public delegate void ErrorEventHandler(int intError, string strError);

    public class cls0311VC04
    {
        private  ErrorEventHandler errorHandler;
        public event ErrorEventHandler pevtError
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add { errorHandler = (ErrorEventHandler)Delegate.Combine(errorHandler, value); }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove { errorHandler = (ErrorEventHandler)Delegate.Remove(errorHandler, value); }
        }

        public cls0311VC04()
        {
            errorHandler = null;
        }

        /// <summary>
        /// Shares the instance lock with add and remove, so handlers run while it is held and other
        /// threads' subscription changes wait.
        /// </summary>
        [MethodImpl(MethodImplOptions.Synchronized)]
        protected void raise_pevtError(Int32 intError, string strError)
        {
            // Removing the last handler leaves null, so no subscribers means no call.
            if(this.errorHandler !=null) 
            { 
                this.errorHandler(intError, strError); 
            }
        }

    };
}
