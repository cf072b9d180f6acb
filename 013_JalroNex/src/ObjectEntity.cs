/*
 * Plain data types that describe an object by class, type namespace and template id, plus a list
 * of named string properties. Each property has a ReadOnly flag.
 */
using System.Collections.Generic;

namespace JalroNex
{
    public class ObjectEntity
    {
        public string ObjectClass { get; set; }
        public string TypeNamespace { get; set; }
        public string TemplateID { get; set; }
        public List<ObjectProperty> Properties { get; set; }
    }

    public class ObjectProperty
    {
        public string Name { get; set; }
        public string Value { get; set; }
        public bool ReadOnly { get; set; }
    }
}
