/*
 * Base composite control that reaches the application-wide system core through
 * MITEBEX_SystemCoreHost. It exposes the core's service lookups, the current user's identity
 * profile and the application location descriptor. Each service lookup returns null, or
 * default(T), when no core is present instead of throwing. The identity is built once and then
 * cached in a field, and so is the location descriptor once a lookup finds one.
 */
namespace FenreTix.Classes.Web
{
  using System;
  using System.ComponentModel;
  using System.Web.UI.WebControls;

  using FenreTix.Classes.Codes;
  using FenreTix.Classes.Security;
  using FenreTix.Classes.Services;
  using FenreTix.Classes.SystemCore;
  using FenreTix.Classes.Utils;

  /// <summary>
  /// Auto supporting bas class for a composite control with SystemCore.
  /// </summary>
  public abstract class MITEBEX_BaseCompositeControl :
    CompositeControl,
    MITEBEX_IHasWebSystemCore,
    MITEBEX_IImpersonated,
    MITEBEX_IHasApplicationLocationDescriptor
  {
#region Properties
		[Category( "Misc" )]
		[DefaultValue( "" )]
		[Localizable( false )]
		[Browsable( false )]
		[Bindable( false )]

  #region MITEBEX_IHasWebSystemCore Members

  	public MITEBEX_IWebSystemCore SystemCore
	  {
	    // Read from the host on every access and cast to the web interface; a core of another type
	    // makes this cast throw InvalidCastException.
	    get { return ( MITEBEX_IWebSystemCore )MITEBEX_SystemCoreHost.SystemCore;
	    }
	  }

  #endregion

#endregion

#region MITEBEX_IServiceProvider Members

  public MITEBEX_IService FindService( MITEBEX_ICode c )
  {
    // Checking for a missing core first makes each lookup return null rather than throw.
    if ( SystemCore == null )
      return null;
    return SystemCore.FindService( c );
  }

  public MITEBEX_IService FindService( System.String c )
  {
    if ( SystemCore == null )
      return null;
    return SystemCore.FindService( c );
  }

  public MITEBEX_IService[] GetAttachedServices()
  {
    if ( SystemCore == null )
      return null;
    return SystemCore.GetAttachedServices();
  }

#endregion

#region MITEBEX_IServiceProvider Members

  public MITEBEX_IService FindService( System.Type t )
  {
    if ( SystemCore == null )
      return null;
    return SystemCore.FindService( t );
  }

  public T FindService<T>() where T : MITEBEX_IService
  {
    // default(T) is null for any reference type implementing the service interface.
    if ( SystemCore == null )
      return default(T); // null
    return ( ( MITEBEX_IServiceProvider )SystemCore ).FindService<T>();
  }

  public MITEBEX_IService FindService( Predicate<MITEBEX_IService> match )
  {
    if ( SystemCore == null )
      return null;
    // ReSharper disable PossibleNullReferenceException
    return SystemCore.FindService( match );
    // ReSharper restore PossibleNullReferenceException
  }

  #endregion

#region MITEBEX_IImpersonated

  private MITEBEX_ApplicationLocationDescriptor _lazyApplicationLocationDescriptor;

	public MITEBEX_IIdentityProfile Identity
  {
    get
    {
      // Built from Context.User and the system core on first access, then reused for the control's
      // lifetime.
      if ( _lazyIdentity == null )
        _lazyIdentity = MITEBEX_IdentityProfileFactory.GetNewInstance( Context.User, SystemCore, false );
      return _lazyIdentity;
    }
  }

  private MITEBEX_IIdentityProfile _lazyIdentity;

#endregion

#region MITEBEX_IHasApplicationLocationDescriptor Members

  public MITEBEX_IApplicationLocationDescriptor ApplicationLocationDescriptor {
    get
    {
      // A null lookup result is not cached, so a later access tries FindService again.
      if ( _lazyApplicationLocationDescriptor == null )
        _lazyApplicationLocationDescriptor = FindService< MITEBEX_ApplicationLocationDescriptor >();

      return _lazyApplicationLocationDescriptor;
    }
  }

#endregion
}
} // namespace FenreTix.Classes.Web
