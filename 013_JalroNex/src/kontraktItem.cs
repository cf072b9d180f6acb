/*
 * Two node types for a template tree. Each node carries its own ID, a ParentID that points to
 * another node, a Key, the template id and type, and a description. Both override ToString to
 * return their display text, so formatting a node as a string yields that label. kontraktItem also
 * stores a price, a reference id, appendices and a Nya flag.
 */
using System.Collections.Generic;

namespace JalroNex
{
    public class kontraktItem
    {
        public string ID;
        public string ParentID;
        public string Key;
        public string TemplateID;
        public string ButtonText;
        public string TemplateType;
        public int TemplatePrice;
        public string Description;
        public string RefID;
        public List<Appendix> Appendices { get; set; }
        public bool Nya { get; set; }

        /// <summary>
        /// Copies every argument unchanged into its member, with no validation, so null strings or
        /// lists are stored as given.
        /// </summary>
        public kontraktItem(string description, string id, string parentID, string key, string templateID, string templateType, int templatePrice, string nodeText, string rID, List<Appendix> appendices, bool nya)
        {
            ID = id;
            ParentID = parentID;
            Key = key;
            TemplateID = templateID;
            TemplateType = templateType;
            TemplatePrice = templatePrice;
            ButtonText = nodeText;
            Description = description;
            RefID = rID;
            Appendices = appendices;
            Nya = nya;
        }

        /// <summary>
        /// Returns ButtonText, which the constructor sets from its nodeText argument; the result is
        /// null if that argument was null.
        /// </summary>
        public override string ToString()
        {
            return ButtonText;
        }
    }

    public class TemplateNode
    {
        public string ID;
        public string ParentID;
        public string Key;
        public string TemplateID;
        public string NodeText;
        public string TemplateType;
        public string Description;
        public string RefID;

        public TemplateNode(string description, string id, string parentID, string key, string templateID, string templateType, int templatePrice, string nodeText)
        {
            ID = id;
            ParentID = parentID;
            Key = key;
            TemplateID = templateID;
            TemplateType = templateType;
            NodeText = nodeText;
            Description = description;
        }

        public override string ToString()
        {
            return NodeText;
        }
    }
}
