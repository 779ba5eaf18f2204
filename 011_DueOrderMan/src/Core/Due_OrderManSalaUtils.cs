using System;
using System.Collections.Generic;
using Due.VisualBasic;
using zennoLia;
using System.Linq;
using VBA;

namespace Due.OrderMan.Core {

    /// <summary>
    /// Naviation and DB access utilities for <strong>Sala</strong> class
    /// </summary>
    public static class Due_OrderManSalaUtils {

        /// <summary>
        /// Gets the description
        /// associated with a valid Sala instance
        /// </summary>
        public static string GetDescrizione( this Sala s ) {
            if ( s == null ) {
                throw new ArgumentNullException( "s" );
            }
            return s.descrizione;
        }

        /// <summary>
        /// Gets the tavoli collection cardinality, or 0 if it's null
        /// </summary>
        public static int GetTavoliCount( Sala sala , int defaultValueIfNull ) {
            if ( sala == null ) {
                return defaultValueIfNull;
            }
            Collection tavoli = GetTavoli( sala );
            if ( tavoli == null ) {
                return defaultValueIfNull;
            }
            return tavoli.Count();
        }

        /// <summary>
        /// Gets the tables contained in the given room
        /// </summary>
        public static Collection GetTavoli( this Sala sala ) {
            return sala.tavoli;
        }

        /// <summary>
        /// Gets the tables contained in the given room as .NET List
        /// </summary>
        public static List<Tavolo> GetTavoliList( Sala sala ) {
            return Due_VBACollectionUtils.ToList<Tavolo>( GetTavoli( sala ) );
        }

        /// <summary>
        /// Gets the table at the exact desired index (0-based) position with
        /// respect to the given room's tables collection,
        /// or <em>defaultValueIfNull</em>
        /// </summary>
        public static Tavolo GetTavoloByConstrainedIndex( Sala sala , int tavoloIndex , Tavolo defaultValueIfNull ) {
            if ( sala == null ) {
                return defaultValueIfNull;
            }
            Collection tavoli = GetTavoli( sala );
            if ( tavoli == null ) {
                return defaultValueIfNull;
            }
            if ( tavoli.Count() == 0 ) {
                return defaultValueIfNull;
            }
            int i = tavoloIndex;
            if ( i < 0 ) {
                i = 0;
            }
            if ( i >= tavoli.Count() ) {
                i = tavoli.Count() - 1;
            }
        
            object index = i + 1;
            return (Tavolo)tavoli.Item( ref index );
        }
        
        /// <summary>
        /// Gets the table at the exact desired index (0-based) position with
        /// respect to the given room's tables collection,
        /// or <em>defaultValueIfNull</em>
        /// </summary>
        public static Tavolo GetTavoloByIndex( Sala sala , int tavoloIndex , Tavolo defaultValueIfNull ) {
            if ( sala == null ) {
                return defaultValueIfNull;
            }
            Collection tavoli = GetTavoli( sala );
            if ( tavoli == null ) {
                return defaultValueIfNull;
            }
            int i = tavoloIndex;
            if ( i < 0 ) {
                return defaultValueIfNull;
            }
            if ( i >= tavoli.Count() ) {
                return defaultValueIfNull;
            }
        
            object index = i + 1;
            return (Tavolo)tavoli.Item( ref index );
        }

        /// <summary>
        /// Gets the id associated with a valid Sala instance
        /// </summary>
        public static int GetId( this Sala sala ) {
            if ( sala == null ) {
                throw new ArgumentNullException( "sala" , "Cannot get a null room ID" );
            }
            return sala.id;
        }

        /// <summary>
        /// Reloads all the properties of a <see cref="Sala"/> object <em>from the database</em>
        /// </summary>
        public static void Reload( this Sala sala ) {
            if ( sala == null ) {
                throw new ArgumentNullException( "sala" , "Impossibile ricaricare i dati di una sala nulla" );
            }
            Int32 id = sala.id;
            sala.load( ref id );
        }
    }
}
