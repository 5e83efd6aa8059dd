namespace drabeRia
{
    /// <summary>The name TallyProWin uses for the crash-report wrapper.</summary>
    public class cslRaygunClient : talvilixRaygunClient { }
}
