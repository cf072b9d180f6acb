namespace eavt35
{
    /// <summary>
    /// An agreement already sent, known by the reference number the service gave it.
    /// </summary>
    public class Avtal
    {
        public string referenceNumber { get; set; }
    }
}
