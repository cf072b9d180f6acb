/*
 * Plain data types for building a case. Case ties a template, a base case and an organisation to a
 * status, appendices and two field lists, and each field's Values holds a kind and a text. Append,
 * Link and Organisationer are separate small records holding ids, names or a link string.
 */
using Newtonsoft.Json;
using System.Collections.Generic;

namespace JalroNex
{
    public class Append
    {
        public string name { get; set; }

        public string file { get; set; }

        public int id { get; set; }

        public int templateId { get; set; }
    }

    public class EntityField
    {
        /// <summary>
        /// This is the one member that ValueField lacks; otherwise both field types share name,
        /// readOnly and values.
        /// </summary>
        public string fieldEntity { get; set; }

        public string name { get; set; }

        public bool readOnly { get; set; }

        public Values values { get; set; }
    }

    public class Case
    {
        public int templateId { get; set; }

        public List<Append> appendices { get; set; }

        public int baseCaseId { get; set; }

        public int organizationId { get; set; }

        public string status { get; set; }

        public List<EntityField> entityFields { get; set; }

        public List<ValueField> valueFields { get; set; }
    }

    public class ValueField
    {
        public string name { get; set; }

        public bool readOnly { get; set; }

        public Values values { get; set; }
    }

    public class Values
    {
        public string valueKind { get; set; }

        public string text { get; set; }
    }

    public class Link
    {
        public string link { get; set; }
    }

    public class Organisationer
    {
        public int id { get; set; }
        public string name { get; set; }
    }
}
