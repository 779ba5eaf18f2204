/*
 * Exposes the CSS class of a control's container element as a bindable, non-localizable Appearance
 * property with an empty-string default.
 */
using System.ComponentModel;

namespace FenreTix.Classes.Controls {    
public interface MITEBEX_IHasUIContainer
	{
		#region Properties
		[Category("Appearance"), 
		Bindable(true),
		Localizable(false), 
		DefaultValue("")]
		string ContainerCssClass
		{
			  get; 
			  set; 
		}
		#endregion
	}
}
