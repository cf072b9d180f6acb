namespace JalroNex
{
    /// <summary>
    /// One item of a RestOperationResult. No code reads its members.
    /// </summary>
    public class RestOperationResultItem { }
}
