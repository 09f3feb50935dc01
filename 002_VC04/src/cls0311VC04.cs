/*
 * Evaluates a two-operand arithmetic expression given as strings and reports bad input through the
 * pevtError event rather than by throwing. A caller subscribes to pevtError, then calls pdblCalc,
 * which raises the event with a code and a Japanese message and returns 0 on failure.
 */
using System;
using System.Runtime.CompilerServices;
using Microsoft.VisualC;

namespace VC04
{
    public delegate void ErrorEventHandler(int intError, string strError);

    public class cls0311VC04
    {
        /// <summary>
        /// Holds the combined subscriber list; null means nobody subscribed, which raise_pevtError
        /// checks before invoking.
        /// </summary>
        private  ErrorEventHandler errorHandler;
        public event ErrorEventHandler pevtError
        {
            // Synchronized locks the instance, so concurrent add and remove can't lose a handler
            // while reassigning the combined delegate.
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
        /// Returns dblNum1 (strTerm) dblNum2 for the operators ＋ － × ÷ that frm0311VBVC lists. A number
        /// that doesn't convert raises pevtError 1, any other operator (none chosen is "") raises
        /// pevtError 2, and both return 0. ÷ by 0 gives Infinity or NaN, as doubles do.
        /// </summary>
        public double pdblCalc(string strNum1, string strNum2, string strTerm)
        {
            double dblNum1, dblNum2;
            try
            {
                // A null string converts to 0 rather than throwing, so pdblCalc(null, "2", "＋")
                // returns 2.
                dblNum1 = Convert.ToDouble(strNum1);
                dblNum2 = Convert.ToDouble(strNum2);
            }
            catch(Exception)
            {
                raise_pevtError(1, "数値を指定してください。");
                return 0;
            }
            if(string.Compare(strTerm, "＋") == 0)
                return dblNum1 + dblNum2;
            if(string.Compare(strTerm, "－") == 0)
                return dblNum1 - dblNum2;
            if(string.Compare(strTerm, "×") == 0)
                return dblNum1 * dblNum2;
            if(string.Compare(strTerm, "÷") == 0)
                return dblNum1 / dblNum2;
            raise_pevtError(2, "演算子を選択してください。");
            return 0;
        }

        /// <summary>
        /// Handlers run while the instance lock is held.
        /// </summary>
        [MethodImpl(MethodImplOptions.Synchronized)]
        protected void raise_pevtError(int intError, string strError)
        {
            if(this.errorHandler !=null) 
            { 
                this.errorHandler(intError, strError); 
            }
        }

    }
}
