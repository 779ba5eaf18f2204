namespace Due.Sys
{
    /// <summary>
    /// Indica che l'oggetto implementatore dispone di una descrizione generica
    /// </summary>
    public interface Due_IHasDescriptionGetSet
    {
        string Description
        {
            get;
            set;
        }
    }
}
