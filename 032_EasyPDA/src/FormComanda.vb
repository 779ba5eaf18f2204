' Declares the designer-managed controls and the per-instance state of a partial Windows Forms
' form, and releases its component container when the form is disposed. No field here gets an
' initializer, so each starts at the language default: Nothing for references and arrays, 0 for
' numbers and False for Booleans. Dispose first disposes the component container, but only during
' explicit disposal, and then always hands off to the base form.
Imports System.Data.SqlServerCe
Imports OpenNETCF.Windows.Forms
Imports EasyPDA_SQL
Imports EasyPDA_NET
Imports EasyPDA_Utils
Imports EasyPDA_Environment.Due.EasyPDA.Environment
Imports log4net
Imports EasyPDA_Security.Due.EasyPDA.Security
Imports System.Collections.Generic
Imports System.Data.SqlClient
Imports OpenNETCF.WindowsCE
Imports Due.CF.Components
Imports Due.Net.Protocol
Imports Resco.Controls.SmartGrid

Imports EasyPDA_BO
Imports EasyPDA_Form.Due.EasyPDA.Forms

Imports EasyPDA_Settings.Due.EasyPDA.Settings

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormComanda
    Inherits System.Windows.Forms.Form

#Region "Layout"

    ''' <summary>
    ''' Dispose releases this container only when it is not Nothing, so the form still disposes
    ''' cleanly if no component was ever registered in it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    Private mainMenu1 As System.Windows.Forms.MainMenu
    ''' <summary>
    ''' WithEvents lets methods of this class bind to these buttons' events through Handles clauses,
    ''' and assigning a new instance to a field moves those bindings to the new object.
    ''' </summary>
    Friend WithEvents cmdAggiungiVarDim As Due.CF.Components.Due_ImageButton
    Friend WithEvents cmdAggiungiVariazione As Due.CF.Components.Due_ImageButton
    Friend WithEvents cmdNascondiVariazioni As Due.CF.Components.Due_ImageButton
    Friend WithEvents cmdRicercaVariazioni As Due.CF.Components.Due_ImageButton
    Friend WithEvents cmdClearRicercaVariazioni As Due.CF.Components.Due_ImageButton
    Friend WithEvents VarCodiceAggiunta As Due.CF.Components.Due_ImageButton
    Friend WithEvents VarCodiceDiminuzione As Due.CF.Components.Due_ImageButton
    Friend WithEvents cmdAggiungiIngrediente As Due.CF.Components.Due_ImageButton
    Friend WithEvents cmdAggiungiPietanzaDaIngredienti As Due.CF.Components.Due_ImageButton
    Friend WithEvents cmdNascondiIngredienti As Due.CF.Components.Due_ImageButton
    Friend WithEvents cmdRimuoviIngrediente As Due.CF.Components.Due_ImageButton
    Friend WithEvents cmdClearIngredienti As Due.CF.Components.Due_ImageButton
    Friend WithEvents cmdRicercaPietanze_ingredienti As Due.CF.Components.Due_ImageButton
    Friend WithEvents lblSala As System.Windows.Forms.Label
    Friend WithEvents CommandsPNL As System.Windows.Forms.Panel
    Friend WithEvents Due_NumericKeyboard1 As Due.CF.Components.Due_NumericKeyboard
    Friend WithEvents AggiungiPerCodiceBTN As Due.CF.Components.Due_ImageButton
    Friend WithEvents PietanzaByCodiceLBL As System.Windows.Forms.Label
#End Region

#Region "declarations"

    Private _turni As List(Of Due_Turno)

    Private _settingsHandler As Due_SettingsHandler

    Private _isFirstActivation As Boolean
    ''' <summary>
    ''' Declared without New, so this reference is Nothing until something assigns it, and using it
    ''' before then throws NullReferenceException.
    ''' </summary>
    Private _lazyInserimentoCopertiForm As frmInserimentoCopertiTavolo

    Private _frames As List(Of Control)
    Private _lazyRiepilogoComandaForm As frmVisualizzazione

    Private _tagStampa As String

    Private _lastPreferitoPremuto As Integer

    Private _lastPietRicercaInserita As Integer
    Private _lastCodiceRicercato As String

    Private _isListaDettagioVisible As Boolean

    Private _listaDettaglioCurrentRowIndex As Integer

    Private _vettArticoli As List(Of Pietanza)
    Private _vettArticoliSaved As List(Of Pietanza)

    Private _idTurnoAttivo As Integer

    Private _numeroColonnePietanze As Integer
    Private _numeroColonneCategorie As Integer
    Private _rowCategorieHeight As Integer
    Private _rowPietanzeHeight As Integer
    Private _insertDirettoPietanze As Boolean

    Private _altezzaGrdCategorie As Integer
    Private _fontCategorieHeight As Integer

    Private _fontPietanzeHeight As Integer

    Private _codiceVariazioneAttiva As Integer

    Private _isInPreferiti As Boolean

    Private _indexMenuGiornoAttivo As Integer

    ''' <summary>
    ''' Microsoft.VisualBasic.Collection indexes items from 1, not 0, can also look items up by
    ''' string key, and throws ArgumentException when Add is given a key already present.
    ''' </summary>
    Private _pietanzeTrovate As Collection
    Private _ultimaPietanzaInserita As String

    Private _primoCaricamento As Boolean

    Private _listComandaWasVisible As Boolean

    Private _idCategoriaPietanza As Integer

    Private _listArticoliIndexStored As Integer
    Private _currentCategoriaForVariazione As Integer

    ''' <summary>
    ''' An array declared without bounds stays Nothing until it is assigned or given a size with
    ''' ReDim, so reading Length or an element before then throws.
    ''' </summary>
    Private _visore() As String
    Private _idtavolo As Integer
    Private _idsala As Integer
    Private _idcomanda As Integer
    Private _modifica As Boolean
    Private _idriga As Integer

    Private _currentListaVariazioni As ListaVariazioni


    Private _modIndiceListaArticoli As Boolean
    Private _selectedIndex As Integer
    Private _chiaviPulsantiPreferiti() As String
    Private _chiaviStilePulsantiPreferiti() As String
    Private _currentRowGrid As Integer
    Private _stampaEffettuata As Boolean
    Private _currentIndexStampa As Integer

    ''' <summary>
    ''' Like the other Collection fields, this one is Nothing until an instance is assigned.
    ''' </summary>
    Private _ingredientiSelezionati As Collection
    Private _primoArticoloCaricato As Boolean
    Private _dataOraInvioMessaggio As String

    Private _prezzo As Double
    Private _qta As Double
    Private _descrizione As String
    Private _indexIngredienti As List(Of Integer)
    Private _idArticolo As Integer
    Private _totale As Double

    Private _isClosingForm As Boolean
    Private _currentDescrizione As String
    Private _currentPrezzo As Double
    Private _currentQta As Double

    Private _currentItemSelectedForVariazione As Integer
    Private _qtaButton As String

    Private _messaggio As String
    Private _semaforoPulsanti As Boolean
    Private _idListinoTavolo As Integer
    Private _comandaModificata As Boolean
    Private _nonStampare As Boolean

    ''' <summary>
    ''' Both of these are keyed VB Collections, so the 1-based indexing and the duplicate-key
    ''' exception apply to them too.
    ''' </summary>
    Private _hashIndici As Collection
    Private _hashIndiciVariazioni As Collection

    Private _showInputPanel As Boolean

    Private _comandaDS As Due_Comanda

    Private _isListaComandaVisibile As Boolean

    Private _idCategoriaCorrente As Integer
    ''' <summary>
    ''' As a WithEvents field, this menu item can bind its events to handlers through Handles
    ''' clauses, and those bindings move to any new instance assigned here.
    ''' </summary>
    Friend WithEvents tagMenuItem As Due_TaggedMenuItem

    Private _halfPortionPrefix As String

    Private _quarterPortionPrefix As String

    ''' <summary>
    ''' Both Style references start as Nothing and stay so until something assigns them.
    ''' </summary>
    Private _lazyVariazioneStyle As Style
    Private _lazyNonStampabileStyle As Style

    Private _cercaInTutteLeCategorie As Boolean
    Friend WithEvents mnuStampa As System.Windows.Forms.MenuItem
    Friend WithEvents menuStampa As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPrintPers As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPrintAll As System.Windows.Forms.MenuItem
    Friend WithEvents Menutavoli As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRigaLibera As System.Windows.Forms.MenuItem
    Friend WithEvents MenuSvuota As System.Windows.Forms.MenuItem
    Friend WithEvents menuQuarto_Pietanza As System.Windows.Forms.MenuItem

#End Region

    ''' <summary>
    ''' DebuggerNonUserCode makes the debugger step over this method rather than stop inside it.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is False when the call comes from the finalizer, where other managed objects
        ' may already be finalized, so the container is touched only during explicit disposal.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs whatever the value of disposing, so the form's own resources are
        ' released in both the explicit and the finalizer path.
        MyBase.Dispose(disposing)
    End Sub

End Class
