namespace eavt35
{
    /// <summary>
    /// The name callers use for the e-signing client (055 frm_minaobjekt: New eavt35.Class1).
    /// </summary>
    public class Class1 : AgreementClient { }
}
