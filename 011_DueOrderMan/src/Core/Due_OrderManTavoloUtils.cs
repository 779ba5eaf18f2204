using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using Due.Data;
using zennoLia;
using Due.Sys;
using Due.Utils;
using Due.VisualBasic;
using VBA;

namespace Due.OrderMan.Core {
    /// <summary>
    /// Manipulation utilities for <em>Orderman's</em> <strong>Tavoli</strong> class
    /// </summary>
    public static class Due_OrderManTavoloUtils {

        #region Lazy members

        private static Due_IOrderManClientsNotifier _lazyNotifier = null;

        #endregion

        #region Lazy properties

        /// <summary>
        /// Gets the Orderman clients notifier instance
        /// </summary>
        public static Due_IOrderManClientsNotifier Notifier {
            get {
                if ( _lazyNotifier == null ) {
                    _lazyNotifier = (Due_IOrderManClientsNotifier)Due_ManagersPool.GetManagerByInterface<Due_BaseManager , Due_IOrderManClientsNotifier>();
                }
                return _lazyNotifier;
            }
        }

        #endregion

        /// <summary>
        /// Gets the 'IdListinoAttivoFromDatabase' property on a valid <strong>Tavolo</strong> instance
        /// </summary>
        public static int GetIdListinoAttivoFromDatabase( this Tavolo t ) {
            if ( t == null ) {
                throw new ArgumentNullException( "t" );
            }
            return t.idListinoAttivoFromDatabase;
        }

        /// <summary>
        /// Gets the 'SottoTavoliAssociati' collection on a valid <strong>Tavolo</strong> instance
        /// </summary>
        public static Collection GetSottoTavoliAssociati( this Tavolo t ) {
            if ( t == null ) {
                throw new ArgumentNullException( "t" );
            }
            return t.SottoTavoliAssociati;
        }

        /// <summary>
        /// Gets the list of IDs for all the active secondary tables for the given master table
        /// </summary>
        public static List<int> GetListaIdSottoTavoliAttivi( this Tavolo t ) {
            if ( t == null ) {
                throw new ArgumentNullException( "t" );
            }
            List<int> result = new List<int>();
            Collection subTables = t.GetSottoTavoliAssociati();
            if ( subTables == null || subTables.Count() == 0 ) {
                // early exit #1: no subordinates found
                return result;
            }
            int[] subTablesNumbers = t.GetIdSottoTavoliAssociati.ToListFromCsv<int>();
            if ( subTablesNumbers == null || subTablesNumbers.Length == 0 ) {
                // early exit #2: no static subordinates
                return result;
            }
            foreach ( int id in subTablesNumbers ) {
                if ( !IsDisattivo( id ) ) {
                    result.Add( id );
                }
            }
            return result;
        }

        /// <summary>
        /// Gets a value telling if a master table has some subordinate tables
        /// currently active
        /// </summary>
        public static bool HasSottoTavoliAttivi( this Tavolo t ) {
            if ( t == null ) {
                throw new ArgumentNullException( "t" );
            }
            return t.SottoTavoli_Attivi;
        }

        /// <summary>
        /// Gets a value that tells if the given table is blocked
        /// </summary>
        public static bool IsBloccato( this Tavolo tavolo ) {
            if ( tavolo == null ) {
                throw new ArgumentNullException( "tavolo" );
            }
            return tavolo.bloccato;
        }

        /// <summary>
        /// Gets the id associated with a valid Tavolo instance
        /// </summary>
        public static int GetId( this Tavolo tavolo ) {
            if ( tavolo == null ) {
                throw new ArgumentNullException( "tavolo" , "Cannot get a null table ID" );
            }
            return tavolo.id;
        }

        /// <summary>
        /// Gets the description
        /// associated with a valid Tavolo instance
        /// </summary>
        public static string GetDescrizione( Tavolo t ) {
            if ( t == null ) {
                throw new ArgumentNullException( "t" );
            }
            return t.descrizione;
        }

        /// <summary>
        /// Reloads all the properties of a <see cref="Tavolo"/> object <em>from the database</em>
        /// </summary>
        public static void Reload( this Tavolo tavolo ) {
            if ( tavolo == null ) {
                throw new ArgumentNullException( "tavolo" , "Impossibile ricaricare i dati di un tavolo nullo" );
            }
            Int32 id = tavolo.id;
            tavolo.load( ref id );
        }

        public static bool HasPietanze( this Tavolo tavolo ) {
            if ( tavolo == null ) {
                throw new ArgumentNullException( "tavolo" , "Impossibile verificare se il tavolo dato ha pietanze. Il tavolo è nullo" );
            }
            return (
                ( tavolo.statoTavolo != statiTavolo.TAVOLO_DISABILITATO_SALA )
                && ( tavolo.statoTavolo != statiTavolo.TAVOLO_PRENOTATO )
                && ( tavolo.statoTavolo != statiTavolo.TAVOLO_DISABLED )
                && ( tavolo.statoTavolo != statiTavolo.TAVOLO_FISSO_VUOTO )
                && ( tavolo.statoTavolo != statiTavolo.PRECONTO )
                && ( tavolo.statoTavolo != statiTavolo.TAVOLO_ASSOCIATO_UNITO )
            );
        }

        /// <summary>
        /// Gets a value that tells if a table is inactive
        /// </summary>
        public static bool IsDisattivo( this Tavolo tavolo ) {
            if ( tavolo == null ) {
                throw new ArgumentNullException( "tavolo" , "Impossibile verificare se il tavolo dato è disattivo. Il tavolo è nullo" );
            }
            return (
                ( tavolo.statoTavolo == statiTavolo.TAVOLO_DISABLED )
                || ( tavolo.statoTavolo == statiTavolo.TAVOLO_DISABILITATO_SALA )
                || ( tavolo.statoTavolo == statiTavolo.TAVOLO_ASSOCIATO_UNITO )
            );
        }
        
        /// <summary>
        /// Gets a value that tells if a table is inactive
        /// </summary>
        public static bool IsDisattivo( int tableId ) {
            Tavolo t = Due_OrderManTavoloUtils.GetNewTableInstanceById( tableId );
            return Due_OrderManTavoloUtils.IsDisattivo( t );
        }

        public static Tavolo GetNewTableInstanceById( int tableId ) {
            Tavolo t = new TavoloClass();
            Int32 x = tableId;
            if ( !t.load( ref x ) ) {
                throw new InvalidOperationException( "Cannot load table by ID " + tableId );
            }
            return t;
        }

        /// <summary>
        /// Gets the state of a given table <em>from the database</em>
        /// as numeric value
        /// </summary>
        public static int GetStatoTavolo( Int32 idSala , Int32 idTavolo , IDbConnection conn ) {
            return Due_DbUtils.ExecuteScalar<Int32>( "SELECT stato from PIZ_TabTAvoli where idSala=" + idSala + " and idTavolo=" + idTavolo , conn , 0 );
        }

        /// <summary>
        /// Gets a collection of descriptors for all dishes that have been preordered for a given table
        /// </summary>
        public static List<Due_OrderManPreorderedDishInfo> GetPreorderedDishes( this Tavolo tavolo ) {
            List<Due_OrderManPreorderedDishInfo> result = new List<Due_OrderManPreorderedDishInfo>();
            Due_IDbConnectionProvider cp = Due_ManagersPool.GetManager<Due_ConnectionManager>();
            IDbCommand cmd = Due_DbUtils.GetNewCommand(
                cp.GetNewConnection() ,
                "SELECT idComanda, id, riga, variazione, turno, idArticolo, qta, idVariazione, TipoVariazione FROM PIZ_tabComandeGuest WHERE idTavolo = @idTavolo AND idMenuFissoAssociato IS NULL ORDER BY id" ,
                CommandType.Text
            );
            Due_DbUtils.AddParameter( cmd , "@idTavolo" , DbType.Int32 , ParameterDirection.Input ).Value = tavolo.GetId();
            cmd.Connection.Open();
            IDataReader dr = null;
            try {
            dr = cmd.ExecuteReader();
            int preorderId;
            int id;
            int riga;
            bool variazione;
            int turno;
            int idArticolo;
            double qta;
            while ( dr.Read() ) {
                preorderId = (Int32)dr[ "idComanda" ];
                id = (Int32)dr[ "id" ];
                riga = (Int32)dr[ "riga" ];
                variazione = false;
                if (!DBNull.Value.Equals(dr[ "variazione" ])) {
                    variazione = (Boolean)dr[ "variazione" ];
                }
                if ( !variazione ) {
                    turno = (int)dr[ "turno" ];
                    idArticolo = (int)dr[ "idArticolo" ];
                    qta = (double)dr[ "qta" ];
                    result.Add( new Due_OrderManPreorderedDishInfo( preorderId , id , riga , turno , idArticolo , qta ) );
                }
                else {
                    int idVariante = (int)dr[ "idArticolo" ];
                    int idVariazione = (int)dr[ "idVariazione" ];
                    int tipoVariazione = (int)dr[ "TipoVariazione" ];
                    Due_OrderManPreorderedDishInfo info =
                        result.Where( pd => pd.PreorderId == preorderId && pd.Row == idVariazione ).SingleOrDefault();
                    if ( info != null ) {
                        Due_OrderManPreorderedDishVariationInfo varInfo =
                            new Due_OrderManPreorderedDishVariationInfo( id , riga , idVariante , tipoVariazione );
                        info.Add( varInfo );
                    }
                }
            }
            }
            finally {
                if ( dr != null ) {
                    dr.Close();
                }
                cmd.Connection.Close();
            }

            return result;
        }

        /// <summary>
        /// Deletes all the dishes that have been preordered for the given table
        /// </summary>
        public static void DeletePreorderedDishes( this Tavolo tavolo ) {
            Due_IDbConnectionProvider cp = Due_ManagersPool.GetManager<Due_ConnectionManager>();
            IDbCommand cmd = Due_DbUtils.GetNewCommand(
                cp.GetNewConnection() ,
                "DELETE PIZ_tabComandeGuest WHERE idTavolo = @idTavolo AND idMenuFissoAssociato IS NULL; UPDATE PIZ_tabTavoli SET hasPreordine = 0 WHERE idTavolo = @idTavolo;" ,
                CommandType.Text
            );
            Due_DbUtils.AddParameter( cmd , "@idTavolo" , DbType.Int32 , ParameterDirection.Input ).Value = tavolo.GetId();
            cmd.Connection.Open();
            cmd.ExecuteNonQuery();
            cmd.Connection.Close();

            Notifier.NotifyClients();
        }

        /// <summary>
        /// Unconditionally updates a table <em>on the database</em>
        /// </summary>
        public static void AggiornaStatoTavolo( Int32 idSala , Int32 idTavolo , Int32 onworking , Int32 stato , IDbConnection conn ) {
            if ( stato == -1 ) {
                // update stato per lista comande orderman
                Due_DbUtils.ExecuteNonQuery( "Update PIZ_TabTAvoli set onworking=" + onworking + " where IdSala=" + idSala + " and idTavolo=" + idTavolo , conn );
            }
            else {
                Due_DbUtils.ExecuteNonQuery( "Update PIZ_TabTAvoli set stato=" + stato + ", onworking=" + onworking + " where IdSala=" + idSala + " and idTavolo=" + idTavolo , conn );
            }
        }
    }
}
