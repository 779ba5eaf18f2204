/*
 * Declares a list contract over IList<T> with search and initialization, bulk adds and reordering
 * by index. It also offers conversion to arrays, List<T>, strings and a DataSet, and events for
 * item changes and for before and after assignment.
 */
using System;
using System.Data;
using System.Collections;
using System.Collections.Generic;

using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.Utils;

namespace FenreTix.Classes.Xml
{
    public interface MITEBEX_IXmlWeakTypedSerializableDeserializableList<T> : 

        IList<T>,
        MITEBEX_IFindAsArrayBySearchString<T>,
        MITEBEX_Initialize<MITEBEX_IXmlWeakTypedSerializableDeserializableList<T>>
    {

        /// <summary>
        /// These are methods rather than properties, so callers cannot change these policies
        /// through this interface.
        /// </summary>
        bool AllowDuplicatedItems();

        bool AllowNullItems();
        bool CheckItemsValidityByReflectionInspection();
            
        T[] ToArray();
        string[] ToStringArray();
        List<T> ToList();
        
        void Add(T[] array);
        void Add(List<T> list);
        void Add(MITEBEX_IXmlWeakTypedSerializableDeserializableList<T> srcList);

        string GetInnerElementTagName();

        /// <summary>
        /// Takes an index and a step and returns an int, as MoveUp and MoveDown do.
        /// </summary>
        int MoveByStep(int index, int step);

        //Sposta un oggetto di una colonna verso l'alto
        int MoveUp(int index);

        //Sposta un oggetto di una colonna verso il basso
        int MoveDown(int index);

        void Reverse();

        /// <summary>
        /// Ranged overload of Reverse that takes a start index and a count.
        /// </summary>
        void Reverse(int index, int count);

        event EventHandler<MITEBEX_EventArgs<T>> Inserted;
        event EventHandler<MITEBEX_EventArgs<T>> Added;
        event EventHandler<MITEBEX_EventArgs<T>> AddedOrInserted;
        event EventHandler<MITEBEX_EventArgs<T>> Removed;
        event EventHandler<MITEBEX_EventArgs<T>> Cleared;
        event EventHandler<MITEBEX_EventArgs<T>> Changed;
        /// <summary>
        /// PreAssign and PostAssign carry an int, not a T, unlike the item events above.
        /// </summary>
        event EventHandler<MITEBEX_EventArgs<int>> PreAssign;
        event EventHandler<MITEBEX_EventArgs<int>> PostAssign;

        DataSet GetAllDataSet();
    }    
}
