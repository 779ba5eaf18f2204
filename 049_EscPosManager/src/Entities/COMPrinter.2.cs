namespace EscPosManager.Entities
{
    public class COMPrinter
    {
    }
}
