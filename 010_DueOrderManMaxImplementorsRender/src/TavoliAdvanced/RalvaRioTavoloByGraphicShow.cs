/*
 * Renders the graphical table map for the device's current room. It picks the display
 * configuration whose table-count range fits the room, pages the tables, and refreshes their
 * states from the data layer. Each table is printed as a coloured cell with its name and status
 * text, then macros draw the scroll, refresh and close buttons. The page index is kept per device
 * and clamped before use, and the page's first table index is saved on the device. Column formats,
 * fixed lengths and the freed-table flag are read once per instance; the Turni manager is cached
 * statically.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using Due.OrderMan.Core;
using Due.OrderMan.Max.Implementors.Rendering.SaleTavoli;
using Due.Sys;
using Due.Utils;
using Due.VisualBasic;
using zennoLia;
using log4net;

namespace Due.OrderMan.Max.Implementors.Rendering.TavoliAdvanced
{
	public sealed class RalvaRioTavoloByGraphicShow : RalvaRioTavoloByGraphicBase
	{
		private static readonly ILog _log = LogManager.GetLogger( typeof( RalvaRioTavoloByGraphicShow ) );

		#region Properties
		/// <summary>
		/// Null until SimulateFreedTableState is first read, then holds that setting.
		/// </summary>
		private bool? _lazySimulateFreedTableState;

		public bool UsaMarce
		{
			get { return GetSimpleSetting( "UsaMarce", false ); }
		}

		/// <summary>
		/// Static, so one manager taken from the pool is shared by every instance of this class.
		/// </summary>
		private static Turni.RalvaRioTurniManager _lazyTurniManager;

		public Turni.RalvaRioTurniManager TurniManager
		{
			get
			{
				if ( _lazyTurniManager == null )
				{
					_lazyTurniManager = Due_ManagersPool.GetManager<Turni.RalvaRioTurniManager>();
				}
				return _lazyTurniManager;
			}
		}

		/// <summary>
		/// Both caches are indexed by column count minus one, so only column counts 1 to 4 fit. A
		/// null entry means the setting has not been read yet.
		/// </summary>
		private string[] _lazyTableNameFormat = new string[ 4 ];
		private int?[] _lazyTableNameFixedLength = new int?[ 4 ];

		/// <summary>
		/// Rooms with more tables than this are logged, and only their first 250 tables are kept.
		/// </summary>
		private int _maxTablesCount = 250;
		#endregion Properties

		#region Methods
		#region Overrides of RalvaRioTavoloBase

		/// <summary>
		/// Defaults to true. When on, the table this device just freed is drawn as free, whatever
		/// its stored state.
		/// </summary>
		public bool SimulateFreedTableState
		{
			get
			{
				if ( !_lazySimulateFreedTableState.HasValue )
				{
					_lazySimulateFreedTableState = GetAbsoluteSetting( "SimulateFreedTableState", true );
				}
				return _lazySimulateFreedTableState.Value;
			}
		}

		public override bool Execute( Due.OrderMan.Core.Due_OrderManDevice device, string msg, System.Collections.Hashtable parameters )
		{
			base.Execute( device, msg, parameters );

			// The timestamp, the cleared selected item and the coperti flag are all set before the
			// rendering check, so they change even when nothing is drawn.
			device.PropertyBag[ LastRenderingDateKey ] = DateTime.Now;
			device.ComandaSelectedItem = null;

			RalvaRioTavoloUtils.SetAlreadyAskedCoperti( device, true );
			if ( !device.RenderingEnabled )
			{
				return false;
			}

			if ( _log.IsDebugEnabled )
			{
				Due_OrderManDeviceLogUtils.Debug( _log, device, "Starting rendering tables..." );
			}

			// With no room chosen, the room at list index 1 is used, and the table and order are
			// dropped so they cannot belong to another room.
			if ( device.Sala == null )
			{
				device.Sala = RalvaRioSalaUtils.GetSalaByDeviceListIndex( device, 1 );
				device.Tavolo = null;
				device.Comanda = null;
			}

			List<Tavolo> tavoli = GetTables( device );

			// An empty room draws nothing and reports false.
			if ( tavoli.Count <= 0 )
			{
				if ( _log.IsDebugEnabled )
				{
					Due_OrderManDeviceLogUtils.Debug( _log, device, "No tables to render" );
				}
				return false;
			}

			Due_TablesCountRangeConfig config = GetConfig( tavoli.Count );

			// Only window layouts get a title line: the room name, the page as current/total, and
			// then the room's preorder counts printed as total/free.
			if ( config.ShowInWindow )
			{
				// Clamping first keeps the range text from showing a page past the last.
				EnsureCurrentPageIndex( device, config, tavoli );
				string rangeDescr = GetRangeDescription( device, config, tavoli );

				Display.FontProp( device, 4, 1, 4 );
				Display.TouchStart( 15, 20, 0, "lsle" );
				Display.PrintOEM( string.Format( GetLocalizedString( "Title" ), device.SalaStr.ToString( "SALA", 17, 1, 'S' ), rangeDescr ) );
				Display.TouchStop();

				int nPrenotazioniTotale = 0;
				int nPrenotazioniLibere = 0;

				DAL.GetPreorderInfoByRoom( device.Sala.id, out nPrenotazioniTotale, out nPrenotazioniLibere );
				Display.PrintOEM( $" - {nPrenotazioniTotale}/{nPrenotazioniLibere} P" );
			}

			// The grid clamps the page again and refreshes the visible tables' states before the
			// scroll, refresh and close macros run.
			RenderSelectionGrid( device, config, tavoli );

			RenderScrollbars( device, config, tavoli, parameters );

			RenderRefreshButton( device, config, tavoli, parameters );

			RenderCloseButton( device, config, tavoli, parameters );

			Display.FontProp( device, 1, 1, 4 );
			Display.TouchEnable();

			if ( _log.IsDebugEnabled )
			{
				Due_OrderManDeviceLogUtils.Debug( _log, device, "Tables rendering completed..." );
			}

			return true;
		}

		/// <summary>
		/// Finds the device's room by id among all rooms from the data layer and returns its
		/// tables.
		/// </summary>
		private List<Tavolo> GetTables( Due.OrderMan.Core.Due_OrderManDevice device )
		{
			var sale = DAL.GetSale( false );
			var salaCorrente = sale.Where( s => s.GetId() == device.Sala.GetId() ).FirstOrDefault();
			var tavoli = salaCorrente.GetTavoli().ToList<Tavolo>();

			if ( tavoli.Count > _maxTablesCount )
			{
				_log.WarnFormat( "Too much tables ({0}) in room {1}", tavoli.Count, salaCorrente.GetDescrizione() );
				tavoli = tavoli.Take( 250 ).ToList();
			}

			return tavoli;
		}

		/// <summary>
		/// Only the ids passed in are refreshed, so the grid reloads just the tables on the current
		/// page.
		/// </summary>
		private void RefreshStatoTavoli( Due.OrderMan.Core.Due_OrderManDevice device, int[] idTavoli )
		{
			int idSala = device.Sala.GetId();
			DAL.RefreshStatoTavoli( idSala, idTavoli );
		}

		/// <summary>
		/// Returns the first range whose inclusive minimum and maximum contain the count; otherwise
		/// the last range. Example: with ranges 1–20 and 21–60, 75 tables match neither and fall to
		/// 21–60.
		/// </summary>
		private Due_TablesCountRangeConfig GetConfig( int tavoliCount )
		{
			foreach ( Due_TablesCountRangeConfig rangeConfig in ConfigRanges )
			{
				if ( rangeConfig.MinTableCount <= tavoliCount
				  && rangeConfig.MaxTableCount >= tavoliCount )
				{
					return rangeConfig;
				}
			}

			return ConfigRanges[ ConfigRanges.Count - 1 ];
		}

		/// <summary>
		/// Reads the setting TableNameFormat plus the column count plus Columns once, for example
		/// TableNameFormat3Columns. The format takes {0} as the table name and {1} as the status
		/// text.
		/// </summary>
		public string GetTableNameFormat( int columnCount )
		{
			int index = columnCount - 1;

			if ( _lazyTableNameFormat[ index ] == null )
			{
				_lazyTableNameFormat[ index ] = GetAbsoluteSetting( "TableNameFormat" + columnCount + "Columns", string.Empty );
			}

			return _lazyTableNameFormat[ index ];
		}

		/// <summary>
		/// The default 0 is cached too, so a missing setting is not read again.
		/// </summary>
		public int GetTableNameFixedLength( int columnCount )
		{
			int index = columnCount - 1;

			if ( !_lazyTableNameFixedLength[ index ].HasValue )
			{
				_lazyTableNameFixedLength[ index ] = GetAbsoluteSetting( "TableNameFixedLength" + columnCount + "Columns", 0 );
			}

			return _lazyTableNameFixedLength[ index ].Value;
		}

		/// <summary>
		/// Runs the device's grid macros, refreshes the page's tables, then prints their cells row
		/// by row. A carriage return ends each full row except the last allowed one, and printing
		/// stops after MaxRows rows. Example: 3 columns, MaxRows 2 and 8 tables print 3 cells, a
		/// return, 3 cells, and the last 2 are skipped.
		/// </summary>
		private void RenderSelectionGrid( Due.OrderMan.Core.Due_OrderManDevice device, Due_TablesCountRangeConfig config, List<Tavolo> tavoli )
		{
			int n = 0;
			int nCol = 0;

			if ( Channel.HasMacro( device, config.TouchGridMacro1 ) )
			{
				Channel.RunMacro( device, config.TouchGridMacro1 );
			}

			if ( Channel.HasMacro( device, config.TouchGridMacro2 ) )
			{
				Channel.RunMacro( device, config.TouchGridMacro2 );
			}

			Display.SetGraphicLocation( 0, 15 );

			EnsureCurrentPageIndex( device, config, tavoli );

			List<Tavolo> filteredTavoli = FilterTablesByCurrentPage( device, config, tavoli );

			List<int> idTavoliInSchermata = new List<int>();
			filteredTavoli.ForEach( t => idTavoliInSchermata.Add( t.GetId() ) );
			RefreshStatoTavoli( device, idTavoliInSchermata.ToArray() );

			bool isOccupatoPrevious = false;
			bool isCurrentOccupato = false;

			for ( int i = 0; i < filteredTavoli.Count; i++ )
			{
				Tavolo t = filteredTavoli[ i ];

				// The first cell always sets its colour. Later cells run a font macro only when
				// their occupancy differs from the cell before.
				if ( i == 0 )
				{
					isOccupatoPrevious = isCurrentOccupato = IsOccupato( device, t );

					SetTableColor( device, isCurrentOccupato );
				}
				else
				{
					isCurrentOccupato = IsOccupato( device, t );

					if ( isCurrentOccupato != isOccupatoPrevious )
					{
						SetTableColor( device, isCurrentOccupato );
					}
					isOccupatoPrevious = isCurrentOccupato;
				}

				string tableString = GetTableName( config, nCol, t, isCurrentOccupato );
				nCol = nCol + 1;

				Display.PrintOEM( tableString );

				if ( nCol >= config.ColumnsCount )
				{
					nCol = 0;
					n = n + 1;

					if ( n < config.MaxRows )
					{
						Display.PrintOEM( string.Empty + '\r' );
					}

					if ( n >= config.MaxRows )
					{
						return;
					}
				}
			}
		}

		private void SetTableColor( Due.OrderMan.Core.Due_OrderManDevice device, bool isCurrentOccupato )
		{
			if ( isCurrentOccupato )
			{
				Channel.RunMacro( device, _occupiedTableFontMacro );
			}
			else
			{
				Channel.RunMacro( device, _freeTableFontMacro );
			}
		}

		/// <summary>
		/// Builds the cell text from the description. When UsaMarce is on, it is cut to 3
		/// characters and followed by a dot and the last character of the short name of the Turni
		/// entry at IndiceUltimoTurnoStampato. A preorder table adds '*'. The result is cut or
		/// centre-padded to the fixed length and put into the column format with the status text.
		/// Example: 'T12A', short name 'P2' and a preorder give 'T12.2*', which a length of 4 cuts
		/// to 'T12.'. A length of 0, the setting's default, leaves an empty name.
		/// </summary>
		private string GetTableName( Due_TablesCountRangeConfig config, int xIndex, Tavolo t, bool isCurrentOccupato )
		{
			string descrizione = t.descrizione;
			string suffisso = string.Empty;

			if ( UsaMarce )
			{
				if ( descrizione.Length > 3 )
				{
					descrizione = descrizione.Substring( 0, 3 );
				}

				string stampapropRow = string.Empty;
				// A negative index leaves no suffix from UsaMarce.
				int idTurnoUltimaStampa = Convert.ToInt32( t.IndiceUltimoTurnoStampato );
				if ( idTurnoUltimaStampa >= 0 )
				{
					stampapropRow = TurniManager.Turni[ idTurnoUltimaStampa ].ShortName;

					if ( stampapropRow.Length > 1 )
					{
						stampapropRow = stampapropRow.Substring( stampapropRow.Length - 1 );
					}
				}

				suffisso = stampapropRow;
				if ( !string.IsNullOrEmpty( suffisso ) )
				{
					suffisso = "." + suffisso;
				}
			}

			if ( t.StatoPreOrdine )
			{
				suffisso += "*";
			}

			int tableNameFixedLength = GetTableNameFixedLength( config.ColumnsCount );

			string tableName = descrizione + suffisso;
			if ( tableName.Length > tableNameFixedLength )
			{
				tableName = tableName.Substring( 0, tableNameFixedLength );
			}
			else if ( tableName.Length < tableNameFixedLength )
			{
				tableName = tableName.PadCenter( tableNameFixedLength, " ", true );
			}

			string stato = isCurrentOccupato
							   ? GetLocalizedString( "TableOccupied" )
							   : GetLocalizedString( "TableFree" );
			string tableString = string.Format( GetTableNameFormat( config.ColumnsCount ), tableName, stato );
			// Only the first column gets the configured indentation.
			if ( xIndex == 0 )
			{
				tableString = config.FirstButtonIndentation + tableString;
			}

			return tableString;
		}

		/// <summary>
		/// Clamps the stored page to 0 through the page count minus 1. Example: 45 tables with 20
		/// per page give 3 pages, so a stored 5 becomes 2.
		/// </summary>
		private void EnsureCurrentPageIndex( Due.OrderMan.Core.Due_OrderManDevice device, Due_TablesCountRangeConfig config, List<Tavolo> tavoli )
		{
			int maxPagesCount = GetMaxPagesCount( config.MaxTableCount, tavoli.Count ) - 1;
			if ( GetCurrentPageIndex( device ) >= maxPagesCount )
			{
				SetCurrentPageIndex( device, maxPagesCount );
			}
			if ( GetCurrentPageIndex( device ) < 0 )
			{
				SetCurrentPageIndex( device, 0 );
			}
		}

		/// <summary>
		/// Shown 1-based: page index 2 of 45 tables at 20 per page reads '3/3'.
		/// </summary>
		private string GetRangeDescription( Due.OrderMan.Core.Due_OrderManDevice device, Due_TablesCountRangeConfig config, List<Tavolo> tavoli )
		{
			int currentPage = GetCurrentPageIndex( device );
			int maxPage = (int)Math.Ceiling( (double)tavoli.Count / config.MaxTableCount );
			return string.Format( "{0}/{1}", currentPage + 1, maxPage );
		}

		/// <summary>
		/// Slices up to MaxTableCount tables starting at page times MaxTableCount, and the last
		/// page is shortened. Example: 45 tables, 20 per page, page 2 start at 40 with count 5. The
		/// start index is saved on the device before slicing.
		/// </summary>
		private List<Tavolo> FilterTablesByCurrentPage( Due.OrderMan.Core.Due_OrderManDevice device, Due_TablesCountRangeConfig config, List<Tavolo> tavoli )
		{
			int currentPageIndex = GetCurrentPageIndex( device ).Constraint( 0, GetMaxPagesCount( config.MaxTableCount,
													 tavoli.Count ) );

			if ( _log.IsDebugEnabled )
			{
				Due_OrderManDeviceLogUtils.Debug( _log, device, "currentPageIndex=" + currentPageIndex );
			}

			int firstTableIndex = GetFirstTavoloIndexInCurrentPage( config, currentPageIndex ).Constraint( 0, tavoli.Count );

			if ( _log.IsDebugEnabled )
			{
				Due_OrderManDeviceLogUtils.Debug( _log, device, "firstTavoloIndex=" + firstTableIndex );
			}

			int count = config.MaxTableCount;
			if ( firstTableIndex + config.MaxTableCount > tavoli.Count )
			{
				count = tavoli.Count - firstTableIndex;
			}

			if ( _log.IsDebugEnabled )
			{
				Due_OrderManDeviceLogUtils.Debug( _log, device, "count=" + count );
			}

			SetLastFirstTavoloIndex( device, firstTableIndex );

			tavoli = tavoli.GetRange( firstTableIndex, count ).ToList();

			if ( _log.IsDebugEnabled )
			{
				Due_OrderManDeviceLogUtils.Debug( _log, device, "Extracted " + tavoli.Count +
															  " tables in range [" + firstTableIndex + "," +
															  ( firstTableIndex + count ) + "]" );
			}

			return tavoli;
		}

		private int GetMaxPagesCount( int maxTablesByPage, int tavoliCount )
		{
			return (int)Math.Ceiling( (double)tavoliCount / maxTablesByPage );
		}

		private int GetFirstTavoloIndexInCurrentPage( Due_TablesCountRangeConfig config, int currentPageIndex )
		{
			return currentPageIndex * config.MaxTableCount;
		}

		private void RenderRefreshButton( Due.OrderMan.Core.Due_OrderManDevice device, Due_TablesCountRangeConfig config, List<Tavolo> tavoli, Hashtable parameters )
		{
			Channel.RunMacro( device, _refreshMacro );
		}

		private void RenderCloseButton( Due.OrderMan.Core.Due_OrderManDevice device, Due_TablesCountRangeConfig config, List<Tavolo> tavoli, Hashtable parameters )
		{
			Channel.RunMacro( device, _closeMacro );
		}

		/// <summary>
		/// The up macro runs on every page except the first. The down macro runs while tables
		/// remain past this page. Example: page 1 of 45 at 20 per page gives (1+1)*20=40, which is
		/// below 45, so both run.
		/// </summary>
		private void RenderScrollbars( Due.OrderMan.Core.Due_OrderManDevice device, Due_TablesCountRangeConfig config, List<Tavolo> tavoli, Hashtable parameters )
		{
			int currentPageIndex = GetCurrentPageIndex( device );
			bool isFirstPage = currentPageIndex == 0;
			bool isLastPage = ( currentPageIndex + 1 ) * config.MaxTableCount >= tavoli.Count;

			if ( !isFirstPage )
			{
				Channel.RunMacro( device, _scrollUpMacro );
			}

			if ( !isLastPage )
			{
				Channel.RunMacro( device, _scrollDownMacro );
			}
		}

		/// <summary>
		/// statoOccupatoComandaNonStampata, statoOccupato and statoInConto count as occupied. The
		/// device's just-freed table counts as free while simulation is on.
		/// </summary>
		private bool IsOccupato( Due.OrderMan.Core.Due_OrderManDevice device, Tavolo t )
		{
			if ( SimulateFreedTableState
			  && device.JustFreedTable != null
			  && device.JustFreedTable.GetId() == t.GetId() )
			{
				return false;
			}

			return t.statoTavolo == statiTavolo.statoOccupatoComandaNonStampata
				|| t.statoTavolo == statiTavolo.statoOccupato
				|| t.statoTavolo == statiTavolo.statoInConto;
		}
		#endregion Overrides of RalvaRioTavoloBase
		#endregion Methods
	}
}
