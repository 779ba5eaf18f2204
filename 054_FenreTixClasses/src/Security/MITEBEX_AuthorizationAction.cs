/*
 * Three-state authorization outcome; Deny is the zero value and so the default.
 */
namespace FenreTix.Classes.Security {
    
    
    public enum MITEBEX_AuthorizationAction {
        
        Deny,
        
        Allow,
        
        Unspecified,
    }
}
