Option Explicit On
Option Strict On
Imports System.Collections.Generic


''' <summary>
''' An order and its rows. Dispose clears the rows and drops the list, so Rows returns Nothing
''' afterwards.
''' </summary>
Public Class Due_Comanda
    Implements IDisposable

    ''' <summary>
    ''' Returns the live list, not a copy; callers add and remove rows through it.
    ''' </summary>
    Public ReadOnly Property Rows() As List(Of Due_RigaComanda)
        Get
            Return _rows
        End Get
    End Property
    Private _rows As New List(Of Due_RigaComanda)

    Private disposedValue As Boolean = False        ' Per rilevare chiamate ridondanti 

#Region "IDisposable Support "
    ' IDisposable 
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' A second Dispose would otherwise call Clear on Nothing and throw.
        If Not Me.disposedValue Then
            _rows.Clear()
            _rows = Nothing
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Questo codice è aggiunto da Visual Basic per implementare in modo corretto il modello Disposable. 
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Non modificare questo codice. Inserire il codice di pulitura in Dispose(ByVal disposing As Boolean). 
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
#End Region

End Class
