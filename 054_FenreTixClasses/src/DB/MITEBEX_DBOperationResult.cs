namespace FenreTix.Classes.DB {    
public enum MITEBEX_DBOperationResult
	{
		OK = 0, 

		// Caused by insufficient parameter values
		InvalidIdentificationKeys,

		// Caused by inappropriate parameter values
		InvalidParameterValue, 

		// Caused by unknown reason
		UnspecifiedError,

		// Caused by not defined Connection manager
		ConnectionManagerNotFound,

		// Caused by not defined Select command
		SelectQueryNotFound,

		// Caused by not defined Insert command
		InsertQueryNotFound,

		// Caused by not defined Update command
		UpdateQueryNotFound,

		// Caused by not defined Delete command
		DeleteQueryNotFound,

        // Caused by not defined Command command
        CommandError,

        // Caused by inability to open connection
		OpenConnectionError,

		// Caused by inability to close connection
		CloseConnectionError,

		// Caused by missing object
		ObjectNotFound,

		// Caused by inability to insert a new object
		ObjectNotInserted,			

		// Caused by inability to update a new object
		ObjectNotUpdated,			

		// Caused by inability to delete a new object
		ObjectNotDeleted
	}
}
