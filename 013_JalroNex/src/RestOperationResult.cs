/*
 * Operation outcome: a success flag plus a list of result items.
 */
using System.Collections.Generic;

namespace JalroNex
{
    public class RestOperationResult
    {
        public bool success { get; set; }
        public List<RestOperationResultItem> Items { get; set; }
    }
}
