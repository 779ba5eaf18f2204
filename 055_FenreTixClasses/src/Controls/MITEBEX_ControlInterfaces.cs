namespace FenreTix.Classes.Controls
{
    /// <summary>
    /// A control that shows an icon beside its content.
    /// </summary>
    public interface MITEBEX_IHasIcon
    {
        string IconCssClass { get; set; }
        string IconUrl { get; set; }
        string IconOnClick { get; set; }
    }

    /// <summary>
    /// A label of the library.
    /// </summary>
    public interface MITEBEX_ILabel : System.Web.UI.ITextControl
    {
    }

    /// <summary>
    /// How the items of a panel bar are arranged.
    /// </summary>
    public enum MITEBEX_ItemOrientation
    {
        Vertical,
        Horizontal
    }

    /// <summary>
    /// The CSS overflow style of a scroll panel axis.
    /// </summary>
    public enum MITEBEX_ScrollingStyle
    {
        Visible,
        Hidden,
        Scroll,
        Auto
    }

    /// <summary>
    /// Horizontal placement of a flash movie.
    /// </summary>
    public enum FlashHorizontalAlignment
    {
        Center,
        Left,
        Right
    }

    /// <summary>
    /// Vertical placement of a flash movie.
    /// </summary>
    public enum FlashVerticalAlignment
    {
        Center,
        Top,
        Bottom
    }
}

namespace FenreTix.Classes.Controls.Rating
{
    /// <summary>
    /// Handles the rating events of a content rating control.
    /// </summary>
    public delegate void MITEBEX_RatingEventHandler(object sender, MITEBEX_RateEventArgs e);
}
