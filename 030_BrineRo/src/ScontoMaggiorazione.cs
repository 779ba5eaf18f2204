/*
 * Three public string fields set directly; percentage and amount are kept as text.
 */
namespace BrineRo
{
    public class ScontoMaggiorazione
    {
        public string Tipo;
        public string Percentuale;
        public string Importo;

        public ScontoMaggiorazione()
        { }


    }
}
