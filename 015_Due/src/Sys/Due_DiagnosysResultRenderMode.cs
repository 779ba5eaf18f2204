namespace Due.Sys
{
    public enum Due_DiagnosysResultRenderMode
    {
        Full,
        Compact
    }
}
