/*
 * Base for admin-only controls that edit the authorization set stored on TargetObject under
 * MappingKey. The key comes from the first non-empty source among the caller, the query string,
 * the referrer's query string and ViewState, and defaults to "read". On load, a missing set is
 * created and attached, and it is appended to storage when the target can save. Derived classes
 * supply the entity list and the UI binding through the abstract methods. The event handlers here
 * apply a change, call SaveData and then DataBindUI, in that order.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Web.UI;
using System.Web.UI.WebControls;
using FenreTix.Classes.Business;
using FenreTix.Classes.Controls;
using FenreTix.Classes.DataSource;
using FenreTix.Classes.Reflection;
using FenreTix.Classes.Security;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Messaging;
using FenreTix.Classes.Services;

namespace FenreTix.Classes.Web
{
	/// <summary>Provides a user control able to present to the administrator an user interface for a custom authorizations structures</summary>
	public abstract class MITEBEX_BaseAuthorizationsEditorControl : MITEBEX_SuperAdminOnlyBaseUserControl
	{
		protected string GetAuthorizationActionName(int index)
		{
			// Splits the resource text on semicolons and returns the entry at index; an index of
			// -1 or past the last entry throws IndexOutOfRangeException. With three entries, index
			// 2 gives the third.
			return FenbeLix.Properties.Resources.AuthorizationMappings_AuthorizationActionValues.Split(';')[index];
		}

		protected override void LoadContentsData()
		{
			//First let's check that TargetObject really supports a mappings-group associated to our MappingKey
			base.LoadContentsData();
			// A target without a set under this key hides the control for the rest of this
			// request, even when the set is created below.
			if (!TargetObject.AuthorizationMappings.ContainsKey(MappingKey)) {
				Visible = false;
				//At this point we know that we have to create an authorization mapping for this specific control, so let's do this but only if really supported
				if (MITEBEX_Utils.HasReadableContent(MappingKey)) {
					MITEBEX_AuthorizationSet authorizationMapping = new MITEBEX_AuthorizationSet();
					// ContainsKey was false just above, so Add cannot collide with an existing
					// key.
					TargetObject.AuthorizationMappings.Add(MappingKey, authorizationMapping);
					// Only targets implementing MITEBEX_ISave are persisted, in Append mode;
					// others keep the new empty set in memory only.
					if (MITEBEX_UtilsReflection.IsInstanceDerivedFromType(TargetObject, typeof(MITEBEX_ISave)))
						((MITEBEX_ISave)TargetObject).SaveData(MITEBEX_DataSourceSaveMode.Append, Identity);
				}
			//Else we just do nothing .. who cares ?
			}
		}

		protected override bool GetReloadDataAfterSave()
		{
			//We want to get everything we've saved
			return true;
		}

		protected override bool GetReloadOpenerOnPostBack()
		{
			return false;
		}

		#region Propeties

		/// <summary>Provides an explicit local authorization mapping key, override from up-level queryString and from attributes in markup</summary>
		private string _mappingKeyFromCaller = string.Empty;
		public MITEBEX_IHasAuthorizationMapping TargetObject { get; set; }
		/// <summary>
		/// Returns null when the key is empty, TargetObject is null or the target has no set under
		/// the key, and the stored set otherwise; IsMappingKeySupportedByTargetObject is just a
		/// null test on this.
		/// </summary>
		public MITEBEX_IAuthorizationSet TargetObjectAuthorizationSet { get { if (MappingKey == null || !MappingKey.HasReadableContent()) return null; if (TargetObject == null) return null; if (!TargetObject.AuthorizationMappings.ContainsKey(MappingKey)) return null; return TargetObject.AuthorizationMappings[MappingKey]; } }

		/// <summary>Let you know if the mapping group related to the access key requirement has been found on the target object or not.<br />This instance should be accessed only after the processing time of Page_Load</summary>
		public Boolean IsMappingKeySupportedByTargetObject { get { return TargetObjectAuthorizationSet != null; } }
		/// <summary>Indicates the query string key name for the parameter which contains the mapping authorization key, default is MappingKey</summary>
		/// <remarks>Setting a zero-length value or null will force the class in putting its own default back</remarks>
		[Browsable(true)]
		[Filterable(false)]
		[MergableProperty(false)]
		[ParenthesizePropertyName(true)]
		[Themeable(false)]
		public string MappingKeyQueryStringKey { get { return _mappingKeyQueryStringKey; } set { _mappingKeyQueryStringKey = value.SafeCastToString(_mappingKeyQueryStringKey); } }

		/// <summary>Gets from the queryString the authorization key for the specified property name</summary>
		[Browsable(true)]
		[Filterable(false)]
		[MergableProperty(false)]
		[ParenthesizePropertyName(true)]
		[Themeable(false)]		
		public string MappingKeyFromQueryString { get { return Request.QueryString[MappingKeyQueryStringKey].SafeCastToString(); } }
		/// <summary>
		/// Reads the same query parameter from the referrer URL; a request without a referrer
		/// yields an empty string.
		/// </summary>
		[Browsable(true)]
		[Filterable(false)]
		[MergableProperty(false)]
		[ParenthesizePropertyName(true)]
		[Themeable(false)]		
		public string MappingKeyFromReferrerQueryString { get { if (Request.UrlReferrer == null) return string.Empty; MITEBEX_UrlBuilder referrerUrl = new MITEBEX_UrlBuilder(Request.UrlReferrer); return referrerUrl[MappingKeyQueryStringKey].SafeCastToString(); } }
		/// <summary>
		/// Highest-priority source in MappingKey, set from code or markup.
		/// </summary>
		[Browsable(true)]
		[Filterable(false)]
		[MergableProperty(false)]
		[ParenthesizePropertyName(true)]
		[Themeable(false)]		
		public string MappingKeyFromCaller { get { return _mappingKeyFromCaller; } set { _mappingKeyFromCaller = value.SafeCastToString(); } }
		private const string _mappingKeyViewStateKey = "MappingKey";
		/// <summary>
		/// Fourth in the MappingKey cascade: with no caller value, no query parameter and no
		/// referrer parameter, this ViewState entry decides, and if it is empty too MappingKey
		/// falls back to "read".
		/// </summary>
		[Browsable(true)]
		[Filterable(false)]
		[MergableProperty(false)]
		[ParenthesizePropertyName(true)]
		[Themeable(false)]		
		public string MappingKeyFromViewState { get { return ViewState[_mappingKeyViewStateKey].SafeCastToString(); } }
		/// <summary>Gets the authorization key value to filter data on</summary>
		/// <remarks>This method serves in cascade from MappingKeyFromCaller to the MappingKeyFromQueryString, and eventually MappingKeyFromReferrerQueryString to get back a not null and not empty MappingKey</remarks>
		[Browsable(true)]
		[Filterable(false)]
		[MergableProperty(false)]
		[ParenthesizePropertyName(true)]
		[Themeable(false)]
		public string MappingKey { get { return MITEBEX_Utils.GetFirstNotEmptyAndNotNullString(MappingKeyFromCaller, MappingKeyFromQueryString, MappingKeyFromReferrerQueryString, MappingKeyFromViewState, "read"); } }
		/// <summary>
		/// Default parameter name for both query-string lookups; with it, a URL ending in
		/// ?MappingKey=edit gives MappingKeyFromQueryString the value "edit".
		/// </summary>
		private string _mappingKeyQueryStringKey = "MappingKey";


		#endregion
		/// <summary>
		/// Base checks run first; then a null TargetObject raises working-context exception 340.
		/// </summary>
		protected override void CheckWorkingContext()
		{
			base.CheckWorkingContext();
			//We need the declared TargetObject to be not null
			if (TargetObject == null) throw new MITEBEX_WorkingContextException(340L, "Cannot profile the authorization mappings without a valid TargetObject instance");
		}

		/// <summary>Should provide an instance of the authorization list for the currently edited entity</summary>
		protected abstract MITEBEX_IAuthorizationsList GetEntitiesAuthorizationList();
		/// <summary>Should provide all of the currently available authorization entities</summary>
		protected abstract List<string> GetAllEntities();
		/// <summary>Should fill the UI with updated values from the inner objects model</summary>
		protected abstract void DataBindUI();
		/// <summary>Should perform the appropriate update to shift toward above the row corresponding to the given entity value</summary>
		protected abstract void MoveUp(string entity);
		/// <summary>Should perform the appropriate update to shift toward below the row corresponding to the given entity value</summary>
		protected abstract void MoveDown(string entity);
		/// <summary>Should provide an entity value from the form's specific UI</summary>
		protected abstract string GetNewEntityKeyFromUI();
		/// <summary>Should add the given entity to the object model</summary>
		protected abstract void AddNewEntity(string entity);
		/// <summary>Should save the list of of the given entities to the object model</summary>
		protected abstract void AllowEntities(IEnumerable<string> entities);

		#region UI form's event-handlers subroutines
		/// <summary>Joins the handlers below to the derived control's UI, found by the IDs their names carry</summary>
		protected override void OnInit(EventArgs e)
		{
			base.OnInit(e);
			IButtonControl button;
			if ((button = FindControl("InitializationBTN") as IButtonControl) != null) button.Click += InitializationBTN_Click;
			if ((button = FindControl("AllowAllBTN") as IButtonControl) != null) button.Click += AllowAllBTN_Click;
			if ((button = FindControl("AddNewEntityBTN") as IButtonControl) != null) button.Click += AddNewEntityBTN_Click;
			GridView grid = FindControl("GridView") as GridView;
			if (grid != null) {
				grid.RowCommand += GridView_RowCommand;
				grid.RowCreated += delegate(object sender, GridViewRowEventArgs args) {
					Control c;
					if ((c = args.Row.FindControl("AuthorizationActionLBL")) != null) c.DataBinding += AuthorizationActionLBL_DataBinding;
					if ((c = args.Row.FindControl("AuthorizationActionRBL")) != null) c.DataBinding += AuthorizationActionRBL_DataBinding;
				};
			}
			ObjectDataSource dataSource = FindControl("ObjectDataSource") as ObjectDataSource;
			if (dataSource != null) {
				dataSource.ObjectCreating += ObjectDataSource_ObjectCreating;
				dataSource.ObjectDisposing += ObjectDataSource_ObjectDisposing;
			}
		}

		protected void ObjectDataSource_ObjectCreating(object sender, ObjectDataSourceEventArgs e)
		{
			// Hands the data source the derived class's list instead of letting it construct its
			// own object.
			e.ObjectInstance = GetEntitiesAuthorizationList();
		}
		protected void ObjectDataSource_ObjectDisposing(object sender, ObjectDataSourceDisposingEventArgs e)
		{
			// Cancelling stops the ObjectDataSource from disposing the object after the operation,
			// so the instance returned by GetEntitiesAuthorizationList is left undisposed.
			e.Cancel = true;
		}

		protected void InitializationBTN_Click(object sender, EventArgs e)
		{
			//We enable all of the authorizations
			IList<string> entities = GetAllEntities();
			// Grants every entity returned by GetAllEntities, then saves before rebinding so the
			// grid shows the stored state.
			AllowEntities(entities);
			//Since we performed some modification to our object we have to save it, and then we have to order our UI again
			SaveData();
			DataBindUI();
		}

		protected void AuthorizationActionLBL_DataBinding(object sender, EventArgs e)
		{
			MITEBEX_Label actionLBL = (MITEBEX_Label)sender;
			// On binding, the label's Text holds a numeric index that is replaced by its name;
			// Text "1" becomes the second resource entry, while non-numeric text casts to -1 and
			// throws.
			actionLBL.Text = GetAuthorizationActionName(actionLBL.Text.SafeCastToInt32(-1));
		}

		protected void AuthorizationActionRBL_DataBinding(object sender, EventArgs e)
		{
			MITEBEX_RadioButtonList actionRBL = (MITEBEX_RadioButtonList)sender;
			foreach (ListItem item in actionRBL.Items)
				item.Text = GetAuthorizationActionName(item.Value.SafeCastToInt32(-1));
		}

		protected void AllowAllBTN_Click(object sender, EventArgs e)
		{
		}

		protected void GridView_RowCommand(object sender, GridViewCommandEventArgs e)
		{
			//Let's get our current index
			Int32 rowIndex = e.CommandArgument.SafeCastToInt32(-1);
			GridView grid = (GridView)sender;

			//Is a valid row ?
			if (rowIndex >= 0) {
				//We set the newly generating event index
				grid.SelectedIndex = rowIndex;
				//Targeting this entity we'll execute the requested operation
				String targetEntity = grid.SelectedValue.SafeCastToString();

				// Selecting the row makes SelectedValue return that row's data key, so the entity
				// is the grid's DataKeyNames field for the row; an empty value skips the command.
				if (targetEntity.HasReadableContent()) {
					switch (e.CommandName) {
						case "MoveUp":
							MoveUp(targetEntity);
							break;
						case "MoveDown":
							MoveDown(targetEntity);
							break;
						// Any other command name, like an invalid row index, leaves the model
						// unchanged, but the save and rebind below still run.
						default:
							//Skipped
							break;
					}
				}
			}

			//Since we performed some modification to our object we have to save it, and then we have to order our UI again
			SaveData();
			DataBindUI();
		}

		protected void AddNewEntityBTN_Click(object sender, EventArgs e)
		{
			//We collect all of the informations we have to create a new authorization mapping
			String entity = GetNewEntityKeyFromUI();
			// The value from GetNewEntityKeyFromUI reaches AddNewEntity without any check here.
			AddNewEntity(entity);
			//Since we performed some modification to our object we have to save it, and then we have to order our UI again
			SaveData();
			DataBindUI();
		}
		#endregion
	}
}
