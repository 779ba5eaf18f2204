using FenreTix.Classes.Codes;

namespace FenreTix.Classes.GenericInterfaces
{
    public interface MITEBEX_IHasName_Get : MITEBEX_IHasName_Get<string> { }

    public interface MITEBEX_IHasName : MITEBEX_IHasName<string>, MITEBEX_IHasName_Get { }

    public interface MITEBEX_IHasShortName : MITEBEX_IHasShortName<string> { }

    public interface MITEBEX_IHasFriendlyName : MITEBEX_IHasFriendlyName<string> { }

    public interface MITEBEX_IHasDescription : MITEBEX_IHasDescription<string> { }

    public interface MITEBEX_IIntializeByKey
    {
    }

    /// <summary>
    /// The child nodes of a tree node.
    /// </summary>
    public interface MITEBEX_ITreeNodeChildNodesCollection : System.Collections.Generic.IList<MITEBEX_ITreeNode>
    {
    }
}

namespace FenreTix.Classes.Codes
{
    public interface MITEBEX_IHasCode : MITEBEX_IHasCode<MITEBEX_ICode> { }
}
