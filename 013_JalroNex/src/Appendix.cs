namespace JalroNex
{
    /// <summary>
    /// An appendix of a template or contract item: the same members as Append (name, file, id, templateId).
    /// </summary>
    public class Appendix : Append { }
}
