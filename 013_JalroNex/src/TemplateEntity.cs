/*
 * Data shapes for templates in two forms. TemplateEntityFD maps JSON keys such as referenceNumber
 * onto PascalCase names through JsonProperty attributes, and TemplateEntityFD1 wraps a list of
 * them with a totalItems value. TemplateEntity is a flat form that adds an integer IntID. Both
 * forms share TemplateProperty entries that hold a namespace, a key and a value.
 */
using Newtonsoft.Json;
using System.Collections.Generic;

namespace JalroNex
{
    public class TemplateEntityFD1
    {
        /// <summary>
        /// totalItems is typed as a string, so a caller must parse it before using it as a number.
        /// </summary>
        public string totalItems { get; set; }
        public List<TemplateEntityFD> items { get; set; }
    }

    public class TemplateEntityFD
    {
        [JsonProperty("id")]
        public string Id { get; set; }
        [JsonProperty("referenceNumber")]
        public string ReferenceId { get; set; }
        [JsonProperty("name")]
        public string Name { get; set; }
        [JsonProperty("description")]
        public string Description { get; set; }
        public int activeVersionNumber { get; set; }
        public string TypeNamespace { get; set; }
        /// <summary>
        /// Holds id and name pairs, kept separate from Properties.
        /// </summary>
        public List<TemplatePropertyFD> categories { get; set; }
        public List<TemplateProperty> Properties { get; set; }
        public List<Appendix> appendices { get; set; }
    }

    public class TemplateEntity
    {
        public string Id { get; set; }
        public string ReferenceId { get; set; }
        public int IntID { get; set; }
        public string Name { get; set; }
        public string Description { get; set; }
        public string TypeNamespace { get; set; }
        public List<TemplateProperty> Properties { get; set; }
        public List<Appendix> appendices { get; set; }
    }

    public class TemplateProperty
    {
        public string TypeNamespace { get; set; }
        public string KeyValue { get; set; }
        public string Value { get; set; }
    }

    public class TemplatePropertyFD
    {
        public string id { get; set; }
        public string name { get; set; }
    }
}
