using System.Collections;
using System.Windows.Forms;
namespace QQBackup
{
	partial class ListViewItemComparer : IComparer
	{
        /// <summary>
        /// Column index to sort by, taken as given without range checks.
        /// </summary>
        private int col;
        private int sort;
        /// <summary>
        /// The default comparer uses the first column and sort value 0.
        /// </summary>
        public ListViewItemComparer()
        {
            col = 0;
            sort = 0;
        }
        public ListViewItemComparer(int column,int v_sort)
        {
            col = column;
            sort = v_sort;
        }
	}
}
