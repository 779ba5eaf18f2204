/*
 * Creates factory-generated objects backed by a data access layer. It maps a key to the object
 * type it stands for and creates instances from a type for an identity profile.
 * CanGenerateInstancesOfType and CanGenerateInstancesOfKey report whether a type or a key is
 * supported.
 */
using System;

using FenreTix.Classes.Codes;
using FenreTix.Classes.DataSource;
using FenreTix.Classes.Security;

namespace FenreTix.Classes.DesignPatterns.Factory {    
public interface MITEBEX_IAbstractFactory : MITEBEX_IGenericAbstractFactory<MITEBEX_IFactoryGeneratedObject>
    {
        MITEBEX_IDAL Source {get;}
		Type[] SupportedBasicTypes
		{
			get;
		}

		bool CanGenerateInstancesOfType(Type t);
        bool CanGenerateInstancesOfKey(MITEBEX_ICode key);
        MITEBEX_IFactoryGeneratedObject GetNewItemInstanceFromType(Type itemType,MITEBEX_IIdentityProfile identity);
		Type GetRequestedObjectTypeFromKey(MITEBEX_ICode key);
		void InitializeSupportedBasicTypesArray();
    }
}
