using System.Web;
using System.Windows.Forms;

namespace LibLorbetoWin
{
    /// <summary>
    /// Adds nothing; all collection behaviour comes from LibLorbeto.clsCollection&lt;T&gt;.
    /// </summary>
    public class clsCollection<T> : LibLorbeto.clsCollection<T>
    {
        /// <summary>
        /// Only forwards to the base parameterless constructor.
        /// </summary>
        public clsCollection()
            : base()
        {

        }
    }
}
