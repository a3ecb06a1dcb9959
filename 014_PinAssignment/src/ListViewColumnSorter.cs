using System;
using System.Collections;
using System.Collections.Generic;
using System.Windows.Forms;

namespace PinAssignment
{
    /// <summary>
    /// This class is an implementation of the 'IComparer' interface.
    /// </summary>
    public class ListViewColumnSorter : IComparer
    {
        /// <summary>
        /// Specifies the column to be sorted
        /// </summary>
        private int ColumnToSort;
        /// <summary>
        /// Specifies the order in which to sort (i.e. 'Ascending').
        /// </summary>
        private SortOrder OrderOfSort;
        /// <summary>
        /// Case insensitive comparer object
        /// </summary>
        private CaseInsensitiveComparer ObjectCompare;

        /// <summary>
        /// Class constructor.  Initializes various elements
        /// </summary>
        public ListViewColumnSorter()
        {
            // Initialize the column to '0'
            ColumnToSort = 0;

            // Initialize the sort order to 'none'
            OrderOfSort = SortOrder.None;

            // Initialize the CaseInsensitiveComparer object
            ObjectCompare = new CaseInsensitiveComparer();
        }

        /// <summary>
        /// This method is inherited from the IComparer interface.  It compares the two objects passed, treating numbers in the text as numbers.
        /// </summary>
        /// <param name="x">First object to be compared</param>
        /// <param name="y">Second object to be compared</param>
        /// <returns>The result of the comparison. "0" if equal, negative if 'x' is less than 'y' and positive if 'x' is greater than 'y'</returns>
        public int Compare(object x, object y)
        {
            //////////////////////////////////////////////////////////////////
            // Event is modified to allow for comparison of numbers in Text //
            //////////////////////////////////////////////////////////////////
            int compareResult;
            // Only the first two columns get the piecewise natural comparison; every other column
            // falls back to a plain culture-aware string comparison of the subitem text.
            ListViewItem listviewX, listviewY;

            // Cast the objects to be compared to ListViewItem objects
             listviewX = (ListViewItem)x;
            // The casts throw InvalidCastException for anything that is not a ListViewItem, and
            // SubItems[ColumnToSort] throws if an item has fewer subitems than the sort column.
            listviewY = (ListViewItem)y;

            // Compare the two items
            if (ColumnToSort < 2)
            {
                // These columns may consist of combinatios of alphanumeric characters. This code will parse a string like
                // "abc123.456xyz456.789" into elements {"abc", "123", ".", "456", "xyz", "456", ".", "789"}. Then it will take
                // the first element from each string and compare them. If they are equal (result = 0), it will move on to 
                // the next element. Doing this allows a numeric comparison to take place without encountering an error if the
                // number is not a pure integer.
                List<string> elementsX = new List<string>();
                List<string> elementsY = new List<string>();
                // For example "A12" splits into {"A", "12"} and "A9" into {"A", "9"}, so the
                // second pair compares as 12 against 9 and "A9" sorts before "A12".
                elementsX = SplitTextAtNumber(listviewX.SubItems[ColumnToSort].Text);
                elementsY = SplitTextAtNumber(listviewY.SubItems[ColumnToSort].Text);

                // Now we iterate over the shortest list until we successfully compare one of them
                int sizeIterable = elementsX.Count;
                // When the common prefix of the two element lists matches, the shorter list sorts
                // first, so "A1" comes before "A1B".
                if (elementsY.Count < sizeIterable)
                {
                    sizeIterable = elementsY.Count;
                }

                compareResult = 0;
                // Zero elements means at least one text is empty; the raw strings are compared so
                // that an empty name sorts before any other.
                if (sizeIterable == 0)
                {
                    compareResult = String.Compare(listviewX.SubItems[ColumnToSort].Text, listviewY.SubItems[ColumnToSort].Text);
                }
                else
                {
                    // There is a least one valid element to compare
                    for (int i = 0; i < sizeIterable; i++)
                    {
                        // The first unequal element decides the result; if every compared element
                        // matches, compareResult keeps the 0 from the last pass.
                        compareResult = CompareAlphaNumeric(elementsX[i], elementsY[i]);
                        if (compareResult != 0)
                        {
                            break;
                        }
                    }
                    if (compareResult == 0)
                    {
                        compareResult = elementsX.Count.CompareTo(elementsY.Count);
                    }
                }
            }
            else
            {
                // The remaining columns are sorted by default string comparison.
                compareResult = String.Compare(listviewX.SubItems[ColumnToSort].Text, listviewY.SubItems[ColumnToSort].Text);
            }

            // Calculate correct return value based on object comparison
            return AdjustCompareResult(compareResult);
        }

        /// <summary>
        /// With SortOrder.None every pair counts as equal, so a sort leaves the list order to the
        /// sort algorithm rather than to the pin names.
        /// </summary>
        private int AdjustCompareResult(int compareResult)
        {
            if (OrderOfSort == SortOrder.Ascending)
            {
                // Ascending sort is selected, return normal result of compare operation
                return compareResult;
            }
            else if (OrderOfSort == SortOrder.Descending)
            {
                // Descending sort is selected, return negative result of compare operation
                return (-compareResult);
            }
            else
            {
                // Return '0' to indicate they are equal
                return 0;
            }
        }

        // Helper to compare elements in a string by converting to a number if possible
        private static int CompareAlphaNumeric(string text1, string text2)
        {
            int compareResult;
            int integer1 = 0;
            int integer2 = 0;
            // Check if both items are numbers
            if (Int32.TryParse(text1, out integer1))
            {
                // Int32.TryParse fails on a digit run too long for an int, so such a run is
                // compared as text, which puts "100000000000" before "9".
                if (Int32.TryParse(text2, out integer2))
                {
                    // Both items are numbers. Evaluate as numbers.
                    if (integer1 < integer2)
                    {
                        // Only the sign of the result matters to callers; -1, 0 and 1 keep that
                        // sign and also avoid the overflow that integer1 - integer2 could produce.
                        compareResult = -1;
                    }
                    else if (integer1 > integer2)
                    {
                        compareResult = 1;
                    }
                    else
                    {
                        compareResult = 0;
                    }
                }
                else
                {
                    // Only the first item is a number. Evaluate as strings.
                    compareResult = String.Compare(text1, text2);
                }
            }
            else
            {
                // Either both items are non-numeric, or only the second is. Evaluate as strings.
                compareResult = String.Compare(text1, text2);
            }

            return compareResult;
        }

        // Helper to process text items and break numerical strings into a list
        private List<string> SplitTextAtNumber(string s)
        {
            List<string> sList = new List<string>();
            string pendingString = "";
            // inTextRun is true while a run of non-digits is being collected and false while a run
            // of digits is being collected; it starts false, so leading text does not add an empty
            // element.
            bool inTextRun = false;
            for (int i = 0; i < s.Length; i++)
            {
                char c = s[i];
                // Char.IsDigit also accepts Unicode digits from other scripts, while
                // Int32.TryParse rejects them, so a run of such digits is later compared as text.
                if (Char.IsDigit(c))
                {
                    if (inTextRun)
                    {
                        // Digit directly follows a string. Save string to list and restart.
                        // Do not add empty strings
                        if (pendingString.Length > 0)
                        {
                            sList.Add(pendingString);
                        }
                        pendingString = "";
                        inTextRun = false;
                    }
                    // Digits are only appended here, so a sign or decimal point always lands in
                    // its own text element and every number element is an unsigned whole number.
                    pendingString += c;
                }
                else
                {
                    if (!inTextRun)
                    {
                        // Text directly follows a number. Save number to list and restart.
                        // Do not add empty strings
                        if (pendingString.Length > 0)
                        {
                            sList.Add(pendingString);
                        }
                        pendingString = "";
                        inTextRun = true;
                    }
                    pendingString += c;
                }
            }

            // Add any non-empty list remainder
            if (pendingString.Length > 0)
            {
                // The trailing run is never flushed inside the loop, so without this step the last
                // element would be dropped, for example "12" in "A12".
                sList.Add(pendingString);
            }

            return sList;
        }

        /// <summary>
        /// Gets or sets the number of the column to which to apply the sorting operation (Defaults to '0').
        /// </summary>
        public int SortColumn
        {
            set
            {
                ColumnToSort = value;
            }
            get
            {
                return ColumnToSort;
            }
        }
        /// <summary>
        /// Gets or sets the order of sorting to apply (for example, 'Ascending' or 'Descending').
        /// </summary>
        public SortOrder Order
        {
            set
            {
                OrderOfSort = value;
            }
            get
            {
                return OrderOfSort;
            }
        }

    }
}
