namespace FenreTix.Classes.Business
{
    public interface MITEBEX_ICreationDescriptor
    {
    }

    public interface MITEBEX_ILastUpdateDescriptor
    {
    }
}
