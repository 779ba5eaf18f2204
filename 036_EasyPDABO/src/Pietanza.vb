' Wraps one article DataRow and exposes its fields through typed getters. Most getters read
' columns by fixed ordinal position, and a few read by column name. Most of them turn DBNull into
' a default (empty string, False, 0, or the fixed defaults for rate and colours) and otherwise
' cast with CStr, CBool, CDbl or CInt. The price getters map a price-list index from 1 to 3 onto a
' column through the shared _indexPrezzo field before reading it. The row is held by reference, so
' SetGiacenzaLight writes back into the caller's DataRow, and the row needs at least 97 columns
' for every getter to work.
Imports EasyPDA_BO.Due_DataContext

Imports Due.Utils

Imports EasyPDA_Utils

Public Class Pietanza
    
#Region "Static Member"
    Private Shared _log As log4net.ILog = log4net.LogManager.GetLogger(GetType(Pietanza))
#End Region

#Region "Properties"
    ''' <summary>
    ''' Created empty with each instance; the property always returns that same object, so callers
    ''' fill it in place.
    ''' </summary>
    ReadOnly Property DistintaBase As DistintaBasePietanza
        Get
            Return _distintaIngredienti
        End Get
    End Property
#End Region

#Region "Member"
    Private _idPietanza As Integer
    Private _idCategoria As Integer
    Private _distintaIngredienti As New DistintaBasePietanza
    Private _iva As Double
    Private _dataRow_Pietanza As DataRow
    ''' <summary>
    ''' Column ordinal set by the most recent getPrezzo* call and shared by all of them, so it holds
    ''' its value between calls.
    ''' </summary>
    Private _indexPrezzo As Integer
#End Region

#Region "Method"

    ''' <summary>
    ''' Returns the row itself, so any change made through it is seen by every getter here.
    ''' </summary>
    Public ReadOnly Property GetArticoloDR As DataRow
        Get
            Return _dataRow_Pietanza
        End Get        
    End Property

    ''' <summary>
    ''' Default property. The localized descriptions sit in consecutive columns starting at 34, so
    ''' index 0 reads column 34 and index 3 reads column 37.
    ''' </summary>
    Default Public ReadOnly Property descrizioneLingua(ByVal index As Integer) As String
        Get
            Dim indexColumnDescrizioni As Integer = 34 + index
            Dim tempDesc As String = Due_StringUtils.ToString(_dataRow_Pietanza.Item(indexColumnDescrizioni), _
                                         String.Empty)
            Return tempDesc
        End Get
    End Property

    ''' <summary>
    ''' Only stores the id and the row reference. The row is not read here, so a malformed row shows
    ''' up only at the first getter call.
    ''' </summary>
    Public Sub New(ByVal idPietanzaAdd As Integer, ByVal articoloDR As DataRow)
        Try
            _idPietanza = idPietanzaAdd
            _dataRow_Pietanza = articoloDR

        Catch ex As Exception
            _log.Error("New: " + Global.Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a five-slot array and fills slots 0 to 3 from columns 34 to 37, the same columns the
    ''' default property reads; slot 4 is not assigned.
    ''' </summary>
    Public ReadOnly Property GetVettoreDescrizioniLingua As String()
        Get
            Dim toReturn(4) As String

            toReturn(0) = Due_StringUtils.ToString(_dataRow_Pietanza.Item(34), _
                                             String.Empty)
            toReturn(1) = Due_StringUtils.ToString(_dataRow_Pietanza.Item(35), _
                                             String.Empty)
            toReturn(2) = Due_StringUtils.ToString(_dataRow_Pietanza.Item(36), _
                                             String.Empty)
            toReturn(3) = Due_StringUtils.ToString(_dataRow_Pietanza.Item(37), _
                                             String.Empty)

            Return toReturn
        End Get
    End Property
    ''' <summary>
    ''' Flag in column 78. DBNull counts as False, and AndAlso keeps CBool from ever receiving
    ''' DBNull.
    ''' </summary>
    Public ReadOnly Property NonFiscale As Boolean
        Get


            Return _dataRow_Pietanza.Item(78) IsNot DBNull.Value AndAlso CBool(_dataRow_Pietanza.Item(78))
        End Get
    End Property

    ''' <summary>
    ''' Same pattern as above, on column 79.
    ''' </summary>
    Public ReadOnly Property NonStampare As Boolean
        Get
            Return _dataRow_Pietanza.Item(79) IsNot DBNull.Value AndAlso CBool(_dataRow_Pietanza.Item(79))
            
        End Get
    End Property

    ''' <summary>
    ''' Column 2; an empty string when the column is DBNull.
    ''' </summary>
    Public ReadOnly Property codiceArticoloPietanza As String
        Get
            If _dataRow_Pietanza.Item(2) IsNot DBNull.Value Then
                Return CStr(_dataRow_Pietanza.Item(2))
            Else
                Return ""
            End If
        End Get
    End Property

    ''' <summary>
    ''' This getter and the next two read columns by name rather than by ordinal, so the row's table
    ''' must have isMenuGiorno, idGruppoCategoria and PrezzoMenuGiorno. For DBNull they return
    ''' False, -1 and 0.
    ''' </summary>
    Public ReadOnly Property RappresentaMenuDelGiorno As Boolean
        Get
            Return _dataRow_Pietanza.Item("isMenuGiorno") IsNot DBNull.Value AndAlso CBool(_dataRow_Pietanza.Item("isMenuGiorno"))
        End Get
    End Property

    Public ReadOnly Property IdGruppoCategoria As Integer
        Get
            If _dataRow_Pietanza.Item("idGruppoCategoria") IsNot DBNull.Value Then
                Return CInt(_dataRow_Pietanza.Item("idGruppoCategoria"))
            End If

            Return -1
        End Get
    End Property

    Public ReadOnly Property PrezzoMenuGiorno As Double
        Get
            If _dataRow_Pietanza.Item("PrezzoMenuGiorno") IsNot DBNull.Value Then
                Return CDbl(_dataRow_Pietanza.Item("PrezzoMenuGiorno"))
            End If

            Return 0
        End Get
    End Property

    Public Function getIdPietanza() As Integer
        Return _idPietanza
    End Function

    ''' <summary>
    ''' Flag in column 8; DBNull counts as False.
    ''' </summary>
    Public Function rigaBloccata() As Boolean
        Return _dataRow_Pietanza.Item(8) IsNot DBNull.Value AndAlso CBool(_dataRow_Pietanza.Item(8))
    End Function

    ''' <summary>
    ''' Has no DBNull guard, so CInt throws if column 1 is null; ToString checks that column before
    ''' calling this.
    ''' </summary>
    Public Function getCategoria() As Integer
        Return CInt(_dataRow_Pietanza.Item(1))
    End Function

    Public Function getDescrizione() As String
        If _dataRow_Pietanza.Item(3) IsNot DBNull.Value Then
            Return CStr(_dataRow_Pietanza.Item(3))
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Price lists 1, 2 and 3 live in columns 5, 6 and 7. Only those three indexes select a column.
    ''' A DBNull price reads as 0.
    ''' </summary>
    Public Function getPrezzo(ByVal index As Integer) As Double
        If index = 1 Then
            _indexPrezzo = 5
        ElseIf index = 2 Then
            _indexPrezzo = 6
        ElseIf index = 3 Then
            _indexPrezzo = 7
        End If
        If _dataRow_Pietanza.Item(_indexPrezzo) IsNot DBNull.Value Then
            Return CDbl(_dataRow_Pietanza.Item(_indexPrezzo))
        End If
        Return 0
    End Function


    ''' <summary>
    ''' Columns 13 to 15 for price lists 1 to 3.
    ''' </summary>
    Public Function getPrezzo_Mezzo(ByVal index As Integer) As Double
        If index = 1 Then
            _indexPrezzo = 13
        ElseIf index = 2 Then
            _indexPrezzo = 14
        ElseIf index = 3 Then
            _indexPrezzo = 15
        End If
        If _dataRow_Pietanza.Item(_indexPrezzo) IsNot DBNull.Value Then
            Return CDbl(_dataRow_Pietanza.Item(_indexPrezzo))
        End If
        Return 0
    End Function


    ''' <summary>
    ''' Columns 19 to 21; these come after the getPrezzo_Quarto columns 16 to 18.
    ''' </summary>
    Public Function getPrezzo_Terzo(ByVal index As Integer) As Double
        If index = 1 Then
            _indexPrezzo = 19
        ElseIf index = 2 Then
            _indexPrezzo = 20
        ElseIf index = 3 Then
            _indexPrezzo = 21
        End If
        If _dataRow_Pietanza.Item(_indexPrezzo) IsNot DBNull.Value Then
            Return CDbl(_dataRow_Pietanza.Item(_indexPrezzo))
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Columns 16 to 18 for price lists 1 to 3.
    ''' </summary>
    Public Function getPrezzo_Quarto(ByVal index As Integer) As Double
        If index = 1 Then
            _indexPrezzo = 16
        ElseIf index = 2 Then
            _indexPrezzo = 17
        ElseIf index = 3 Then
            _indexPrezzo = 18
        End If
        If _dataRow_Pietanza.Item(_indexPrezzo) IsNot DBNull.Value Then
            Return CDbl(_dataRow_Pietanza.Item(_indexPrezzo))
        End If
        Return 0
    End Function

#Region "Metodi getPrezzo LIBERO"
    ''' <summary>
    ''' Each of the four Libero prices takes three consecutive columns, so Libero k with list i
    ''' reads column 18 + 3k + i. For example, Libero3 with list 2 reads 18 + 9 + 2 = 29.
    ''' </summary>
    Public Function getPrezzo_Libero1(ByVal index As Integer) As Double
        If index = 1 Then
            _indexPrezzo = 22
        ElseIf index = 2 Then
            _indexPrezzo = 23
        ElseIf index = 3 Then
            _indexPrezzo = 24
        End If
        If _dataRow_Pietanza.Item(_indexPrezzo) IsNot DBNull.Value Then
            Return CDbl(_dataRow_Pietanza.Item(_indexPrezzo))
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Columns 25 to 27.
    ''' </summary>
    Public Function getPrezzo_Libero2(ByVal index As Integer) As Double
        If index = 1 Then
            _indexPrezzo = 25
        ElseIf index = 2 Then
            _indexPrezzo = 26
        ElseIf index = 3 Then
            _indexPrezzo = 27
        End If
        If _dataRow_Pietanza.Item(_indexPrezzo) IsNot DBNull.Value Then
            Return CDbl(_dataRow_Pietanza.Item(_indexPrezzo))
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Columns 28 to 30.
    ''' </summary>
    Public Function getPrezzo_Libero3(ByVal index As Integer) As Double
        If index = 1 Then
            _indexPrezzo = 28
        ElseIf index = 2 Then
            _indexPrezzo = 29
        ElseIf index = 3 Then
            _indexPrezzo = 30
        End If
        If _dataRow_Pietanza.Item(_indexPrezzo) IsNot DBNull.Value Then
            Return CDbl(_dataRow_Pietanza.Item(_indexPrezzo))
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Columns 31 to 33.
    ''' </summary>
    Public Function getPrezzo_Libero4(ByVal index As Integer) As Double
        If index = 1 Then
            _indexPrezzo = 31
        ElseIf index = 2 Then
            _indexPrezzo = 32
        ElseIf index = 3 Then
            _indexPrezzo = 33
        End If
        If _dataRow_Pietanza.Item(_indexPrezzo) IsNot DBNull.Value Then
            Return CDbl(_dataRow_Pietanza.Item(_indexPrezzo))
        End If
        Return 0
    End Function

    ''' <summary>
    ''' The Mezzo, Quarto and Terzo variants of the Libero prices share columns 42 to 77 in
    ''' interleaved triples. Libero k with list i reads 42 + 9(k-1) + 3(i-1) + offset, where the
    ''' offset is 0 for Mezzo, 1 for Quarto and 2 for Terzo. For example, Libero2_Terzo with list 3
    ''' reads 42 + 9 + 6 + 2 = 59.
    ''' </summary>
    Public Function getPrezzo_Libero1_Mezzo(ByVal index As Integer) As Double
        If index = 1 Then
            _indexPrezzo = 42
        ElseIf index = 2 Then
            _indexPrezzo = 45
        ElseIf index = 3 Then
            _indexPrezzo = 48
        End If
        If _dataRow_Pietanza.Item(_indexPrezzo) IsNot DBNull.Value Then
            Return CDbl(_dataRow_Pietanza.Item(_indexPrezzo))
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Offset 0 in the Libero2 block: columns 51, 54 and 57.
    ''' </summary>
    Public Function getPrezzo_Libero2_Mezzo(ByVal index As Integer) As Double
        If index = 1 Then
            _indexPrezzo = 51
        ElseIf index = 2 Then
            _indexPrezzo = 54
        ElseIf index = 3 Then
            _indexPrezzo = 57
        End If
        If _dataRow_Pietanza.Item(_indexPrezzo) IsNot DBNull.Value Then
            Return CDbl(_dataRow_Pietanza.Item(_indexPrezzo))
        End If
        Return 0
    End Function

    Public Function getPrezzo_Libero3_Mezzo(ByVal index As Integer) As Double
        If index = 1 Then
            _indexPrezzo = 60
        ElseIf index = 2 Then
            _indexPrezzo = 63
        ElseIf index = 3 Then
            _indexPrezzo = 66
        End If
        If _dataRow_Pietanza.Item(_indexPrezzo) IsNot DBNull.Value Then
            Return CDbl(_dataRow_Pietanza.Item(_indexPrezzo))
        End If
        Return 0
    End Function

    Public Function getPrezzo_Libero4_Mezzo(ByVal index As Integer) As Double
        If index = 1 Then
            _indexPrezzo = 69
        ElseIf index = 2 Then
            _indexPrezzo = 72
        ElseIf index = 3 Then
            _indexPrezzo = 75
        End If
        If _dataRow_Pietanza.Item(_indexPrezzo) IsNot DBNull.Value Then
            Return CDbl(_dataRow_Pietanza.Item(_indexPrezzo))
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Offset 1 in the Libero1 block: columns 43, 46 and 49.
    ''' </summary>
    Public Function getPrezzo_Libero1_Quarto(ByVal index As Integer) As Double
        If index = 1 Then
            _indexPrezzo = 43
        ElseIf index = 2 Then
            _indexPrezzo = 46
        ElseIf index = 3 Then
            _indexPrezzo = 49
        End If
        If _dataRow_Pietanza.Item(_indexPrezzo) IsNot DBNull.Value Then
            Return CDbl(_dataRow_Pietanza.Item(_indexPrezzo))
        End If
        Return 0
    End Function

    Public Function getPrezzo_Libero2_Quarto(ByVal index As Integer) As Double
        If index = 1 Then
            _indexPrezzo = 52
        ElseIf index = 2 Then
            _indexPrezzo = 55
        ElseIf index = 3 Then
            _indexPrezzo = 58
        End If
        If _dataRow_Pietanza.Item(_indexPrezzo) IsNot DBNull.Value Then
            Return CDbl(_dataRow_Pietanza.Item(_indexPrezzo))
        End If
        Return 0
    End Function

    Public Function getPrezzo_Libero3_Quarto(ByVal index As Integer) As Double
        If index = 1 Then
            _indexPrezzo = 61
        ElseIf index = 2 Then
            _indexPrezzo = 64
        ElseIf index = 3 Then
            _indexPrezzo = 67
        End If
        If _dataRow_Pietanza.Item(_indexPrezzo) IsNot DBNull.Value Then
            Return CDbl(_dataRow_Pietanza.Item(_indexPrezzo))
        End If
        Return 0
    End Function

    Public Function getPrezzo_Libero4_Quarto(ByVal index As Integer) As Double
        If index = 1 Then
            _indexPrezzo = 70
        ElseIf index = 2 Then
            _indexPrezzo = 73
        ElseIf index = 3 Then
            _indexPrezzo = 76
        End If
        If _dataRow_Pietanza.Item(_indexPrezzo) IsNot DBNull.Value Then
            Return CDbl(_dataRow_Pietanza.Item(_indexPrezzo))
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Offset 2 in the Libero1 block: columns 44, 47 and 50.
    ''' </summary>
    Public Function getPrezzo_Libero1_Terzo(ByVal index As Integer) As Double
        If index = 1 Then
            _indexPrezzo = 44
        ElseIf index = 2 Then
            _indexPrezzo = 47
        ElseIf index = 3 Then
            _indexPrezzo = 50
        End If
        If _dataRow_Pietanza.Item(_indexPrezzo) IsNot DBNull.Value Then
            Return CDbl(_dataRow_Pietanza.Item(_indexPrezzo))
        End If
        Return 0
    End Function

    Public Function getPrezzo_Libero2_Terzo(ByVal index As Integer) As Double
        If index = 1 Then
            _indexPrezzo = 53
        ElseIf index = 2 Then
            _indexPrezzo = 56
        ElseIf index = 3 Then
            _indexPrezzo = 59
        End If
        If _dataRow_Pietanza.Item(_indexPrezzo) IsNot DBNull.Value Then
            Return CDbl(_dataRow_Pietanza.Item(_indexPrezzo))
        End If
        Return 0
    End Function

    Public Function getPrezzo_Libero3_Terzo(ByVal index As Integer) As Double
        If index = 1 Then
            _indexPrezzo = 62
        ElseIf index = 2 Then
            _indexPrezzo = 65
        ElseIf index = 3 Then
            _indexPrezzo = 68
        End If
        If _dataRow_Pietanza.Item(_indexPrezzo) IsNot DBNull.Value Then
            Return CDbl(_dataRow_Pietanza.Item(_indexPrezzo))
        End If
        Return 0
    End Function

    Public Function getPrezzo_Libero4_Terzo(ByVal index As Integer) As Double
        If index = 1 Then
            _indexPrezzo = 71
        ElseIf index = 2 Then
            _indexPrezzo = 74
        ElseIf index = 3 Then
            _indexPrezzo = 77
        End If
        If _dataRow_Pietanza.Item(_indexPrezzo) IsNot DBNull.Value Then
            Return CDbl(_dataRow_Pietanza.Item(_indexPrezzo))
        End If
        Return 0
    End Function
#End Region


    ''' <summary>
    ''' Column 4 holds a rate in percent. DBNull falls back to 10, and getImponibile uses that
    ''' fallback too.
    ''' </summary>
    Public Function getIva() As Double
        If _dataRow_Pietanza.Item(4) IsNot DBNull.Value Then
            Return CDbl(_dataRow_Pietanza.Item(4))
        End If
        Return 10
    End Function

    ''' <summary>
    ''' Column 9. PietanzaPreferita shadows this getter, so its override applies only through a
    ''' PietanzaPreferita-typed reference.
    ''' </summary>
    Public Function GetColorePulsante() As Integer
        If _dataRow_Pietanza.Item(9) IsNot DBNull.Value Then
            Return CInt(_dataRow_Pietanza.Item(9))
        End If
        Return 65280 'green
    End Function

    ''' <summary>
    ''' Column 10; 0 when the column is DBNull.
    ''' </summary>
    Public Function GetColoreTesto() As Integer
        If _dataRow_Pietanza.Item(10) IsNot DBNull.Value Then
            Return CInt(_dataRow_Pietanza.Item(10))
        End If
        Return 0 'black
    End Function

    ''' <summary>
    ''' Column 90; an empty string when the column is DBNull.
    ''' </summary>
    Public Function GetDescrizionePulsante() As String
        If _dataRow_Pietanza.Item(90) IsNot DBNull.Value Then
            Return CStr(_dataRow_Pietanza.Item(90))
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Columns 94, 95 and 96 hold this flag, the threshold and the quantity; DBNull gives False or
    ''' 0.
    ''' </summary>
    Public Function GetUseGiacenzaLight() As Boolean
        Return _dataRow_Pietanza.Item(94) IsNot DBNull.Value AndAlso CBool(_dataRow_Pietanza.Item(94))
    End Function

    Public Function GetGiacenzaSogliaSegnalazione() As Double
        If _dataRow_Pietanza.Item(95) IsNot DBNull.Value Then
            Return CDbl(_dataRow_Pietanza.Item(95))
        End If
        Return 0
    End Function


    Public Function GetGiacenzaLight() As Double
        If _dataRow_Pietanza.Item(96) IsNot DBNull.Value Then
            Return CDbl(_dataRow_Pietanza.Item(96))
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Writes into column 96 of the shared row, so GetGiacenzaLight and any other holder of the row
    ''' see the new value. It always returns 0.
    ''' </summary>
    Public Function SetGiacenzaLight(ByVal value As Double) As Integer
        _dataRow_Pietanza.Item(96) = value
        Return 0
    End Function


    ''' <summary>
    ''' Removes the rate from the list price: price / (1 + rate / 100). With a price of 11 and a
    ''' rate of 10 this gives 11 / 1.1 = 10. If anything throws, the error is logged and the
    ''' function ends without Return, so it yields 0.
    ''' </summary>
    Public Function getImponibile(ByVal index As Integer) As Double
        Try
            Dim tempPrezzo As Double = getPrezzo(index)
            Return tempPrezzo / (1 + (getIva() / 100))
        Catch ex As Exception
            _log.Error("getImponibile: " + Global.Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Function


    ''' <summary>
    ''' Refreshes _idCategoria from column 1 when that column is not DBNull; otherwise it keeps the
    ''' last value, which is 0 on a fresh object. The output reads like Margherita (ID=5; ID_CAT=2).
    ''' </summary>
    Public Overrides Function ToString() As String
        If _dataRow_Pietanza.Item(1) IsNot DBNull.Value Then
            Me._idCategoria = getCategoria()
        End If
        Return String.Format("{0} (ID={1}; ID_CAT={2})", Me.getDescrizione(), Me._idPietanza, Me._idCategoria)

    End Function

#End Region

End Class
