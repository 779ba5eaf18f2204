/*
 * A multi-binding converter that returns true when values[0] matches an entry in values[1].
 * Matching uses either the objects themselves, when the property name is ".", or the values of a
 * named public instance property read by reflection. The PropertyInfo is cached and refreshed when
 * the item's runtime type or the property name changes. That cache lives on the converter
 * instance, so every binding sharing the instance shares it.
 */
using System;
using System.Windows.Data;
using System.Globalization;
using System.Reflection;
using System.Collections;

namespace Due.Windows.Wpf
{
   public class Due_IsCheckedValueConverter : IMultiValueConverter
   {
      // First value :   Current object
      // Second value :  List of selected objects
      // Third value :   Primary key property name
      //
      // Return : true if First object is in List of selected objects 

      private PropertyInfo PropertyInfo { get; set; }
      /// <summary>
      /// Runtime type the cached PropertyInfo was looked up on.
      /// </summary>
      private Type ObjectType { get; set; }

      public object Convert(object[] values, Type targetType,
        object parameter, CultureInfo culture)
      {
         // A null selection list yields false before the property name or target type is checked.
         if (values[1] == null)
         {
            return false;
         }

         // A non-string third value becomes null here and also yields false.
         string propertyName = values[2] as string;

         if (propertyName == null)
         {
            return false;
         }

         if (String.IsNullOrEmpty(propertyName))
         {
            return false;
         }

         // Passes when a bool can be assigned to the target, for example bool or object, and
         // throws for a target such as string.
         if (!targetType.IsAssignableFrom(typeof(bool)))
         {
            throw new NotSupportedException("Can convert only to boolean");
         }

         IEnumerable items = values[1] as IEnumerable;
         object item = values[0];

         if (items == null || item == null)
         {
            return false;
         }

         // Reflection runs only when the item's type or the property name differs from the last
         // one, so a list of same-typed items does a single lookup.
         if (item.GetType() != ObjectType || PropertyInfo == null || PropertyInfo.Name != propertyName)
         {
            PropertyInfo = item.GetType().GetProperty(propertyName,
               BindingFlags.Instance | BindingFlags.Public);
            ObjectType = item.GetType();
         }

         // Returns true on the first match. With a named property, each selected item is read with
         // the PropertyInfo taken from the current item's type, so selected items must be of that
         // type or derive from it.
         foreach (var selectedItem in items)
         {
            // Check for "self" binding
            if (propertyName == ".")
            {
               if (object.Equals(item, selectedItem))
               {
                  return true;
               }
            }
            else
            {
               // Compare property values of both objects
               if (object.Equals(PropertyInfo.GetValue(item, null),
                  PropertyInfo.GetValue(selectedItem, null)))
               {
                  return true;
               }
            }
         }

         return false;
      }


      /// <summary>
      /// One-way only: converting back always throws.
      /// </summary>
      public object[] ConvertBack(object value, Type[] targetTypes,
        object parameter, System.Globalization.CultureInfo culture)
      {
         throw new NotSupportedException();
      }
   }
}
