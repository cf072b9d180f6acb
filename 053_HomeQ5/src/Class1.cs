namespace HomeQ5
{
    /// <summary>
    /// The name callers use for the HomeQ client (055 frmUppsägning.SäguppAvtal: New HomeQ5.Class1).
    /// </summary>
    public class Class1 : HomeQClient { }
}
