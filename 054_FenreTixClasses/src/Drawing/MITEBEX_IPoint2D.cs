namespace FenreTix.Classes.Drawing
{
    public interface MITEBEX_IPoint2D : MITEBEX_IHasIntX, MITEBEX_IHasIntY
    {
    }
}
