/*
 * Holds the display settings of a control that shows a feed from the URL it inherits through
 * MITEBEX_IHasUrl. The settings are page size, sorting, the channel index to show, and whether the
 * title, description and date columns appear. Each property is marked for the designer as
 * browsable, bindable and not localizable, under the Misc category.
 */
using System.ComponentModel;

using FenreTix.Classes.GenericInterfaces;

namespace FenreTix.Classes.Controls {    
public interface MITEBEX_IRSSViewer : MITEBEX_IHasUrl
	{
		#region Properties
		[Browsable(true),
		Bindable(true),
		Category("Misc"),
		Localizable(false),
		DefaultValue("")]
		int PageSize
		{
		    get; 
		    set; 
		}

		[Browsable(true),
		Bindable(true),
		Category("Misc"),
		Localizable(false),
		DefaultValue("")]
		bool SortItems
		{
		    get; 
		    set; 
		}

		[Browsable(true),
		Bindable(true),
		Category("Misc"),
		Localizable(false),
		DefaultValue("")]
		int ChannelIndex
		{
		    get; 
		    set; 
		}

		[Browsable(true),
		Bindable(true),
		Category("Misc"),
		Localizable(false),
		DefaultValue("")]
		bool ShowTitleColumn
		{
		    get; 
		    set; 
		}

		[Browsable(true),
		Bindable(true),
		Category("Misc"),
		Localizable(false),
		DefaultValue("")]
		bool ShowDescriptionColumn
		{
		    get; 
		    set; 
		}

		[Browsable(true),
		Bindable(true),
		Category("Misc"),
		Localizable(false),
		DefaultValue("")]
		bool ShowDateColumn
		{
		    get; 
		    set; 
		}
		#endregion
	}
}
