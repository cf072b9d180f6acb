/*
 * Generic result holder pairing an integer count with a list of items.
 */
using System.Collections.Generic;

namespace JalroNex
{
    public class JsonResultEntity<TModel>
    {
        public int TotalCount { get; set; }
        public List<TModel> Data { get; set; }
    }
}
