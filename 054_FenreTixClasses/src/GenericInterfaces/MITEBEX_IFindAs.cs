/*
 * Search contracts that return results as a typed array or an ADO.NET DataSet. They filter by a
 * search string or an identity profile or, in one case, a plain username without any identity
 * profile.
 */
using System;
using System.Data;
using FenreTix.Classes.Security;

namespace FenreTix.Classes.GenericInterfaces
{
 public interface MITEBEX_IFindAsArrayBySearchString<T>
 {
  T[] FindAsArrayBySearchString(String searchString,MITEBEX_IIdentityProfile identity);
 }

 public interface MITEBEX_IFindAsDataSet
 {
  DataSet FindAsDataSet(MITEBEX_IIdentityProfile identity);
 }

 public interface MITEBEX_IFindAsDataSetBySearchString:MITEBEX_IFindAsDataSet
 {
  DataSet FindAsDataSetBySearchString(String searchString,MITEBEX_IIdentityProfile identity);
 }

 public interface MITEBEX_IFindAsDataSetByUsername
 {
  DataSet FindAsDataSet(String username);
 }
}
