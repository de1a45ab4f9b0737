using System.Collections;
using System.Windows.Forms;
namespace QQBackup
{
	public partial class ListViewItemComparer : IComparer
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
        /// <summary>
        /// Compares the two items' texts in column col, reversed when sort is SortOrder.Descending.
        /// </summary>
        public int Compare(object x, object y)
        {
            int result = string.Compare(((ListViewItem)x).SubItems[col].Text, ((ListViewItem)y).SubItems[col].Text);
            return sort == (int)SortOrder.Descending ? -result : result;
        }
	}
}
