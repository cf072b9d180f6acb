namespace eavt35
{
    /// <summary>
    /// A private party (tenant) of an agreement: the same members as betroddaPersoner
    /// (personNo, firstName, lastName, email).
    /// </summary>
    public class Hyresgäst : betroddaPersoner { }
}
