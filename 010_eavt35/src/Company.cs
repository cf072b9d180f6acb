namespace eavt35
{
    /// <summary>
    /// A company party of an agreement: organisation number, e-mail and the signing person's name.
    /// </summary>
    public class Company
    {
        public string orgNo { get; set; }
        public string email { get; set; }
        public string firstName { get; set; }
        public string lastName { get; set; }
    }
}
