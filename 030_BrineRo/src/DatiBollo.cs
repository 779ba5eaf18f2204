namespace BrineRo
{
    public class DatiBollo
    {
        public string NumeroBollo;        //OR  Il numero della marca da bollo
        public string ImportoBollo;        // OR

        public DatiBollo()
        {

        }
    }
}
