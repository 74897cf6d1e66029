/*
 * Stores a connection value as a string behind a property typed as object.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace VMMSHOW
{
    public class clsData
    {
        private string l_szConnection;
  
        

        public object Connection
        {
            get { return l_szConnection; }

            // Any assigned value is converted with the Visual Basic string conversion before it is
            // stored.
            set { l_szConnection = Conversions.ToString(value); }
        }

    }
}
