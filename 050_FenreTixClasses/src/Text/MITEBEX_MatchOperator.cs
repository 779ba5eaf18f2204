namespace FenreTix.Classes.Text
{
    public enum MITEBEX_MatchOperator
    {
        AND = 0,
        OR = 1,
        NOT = 2,

        // name the RSS service uses for the same operator
        Or = OR
    }
}
