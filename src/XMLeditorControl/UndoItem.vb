''' <summary>
''' Records single text edits for undo and keeps them in a bounded list. UndoInfo is a read-only
''' record, fixed in its constructor, of whether text was deleted or added, the new and previous
''' text, the caret position and an action name. UndoItemsGroup stores these in a VB Collection, so
''' its indexer and Remove are 1-based. It drops the oldest entry once 1000 are held, and raises
''' UndoneItemCountChanged with the new count after each Add or Remove.
''' </summary>
Public Class UndoInfo
    Private _UndoType As UndoTypes
    Private _CursorPosition As Integer
    Private _Value, _PreviousValue, _ActionName As String

    Friend ReadOnly Property Type() As UndoTypes
        Get
            Return _UndoType
        End Get
    End Property

    Friend ReadOnly Property Value() As String
        Get
            Return _Value
        End Get
    End Property

    Friend ReadOnly Property CursorPosition() As Integer
        Get
            Return _CursorPosition
        End Get
    End Property

    Friend ReadOnly Property Name() As String
        Get
            Return _ActionName
        End Get
    End Property

    Friend ReadOnly Property PreviousValue() As String
        Get
            Return _PreviousValue
        End Get
    End Property

    Public Sub New(ByVal UndoType As UndoTypes, _
                ByVal ActName As String, ByVal ActValue As String, ByVal PreviousValue As String, _
                ByVal CursorPosition As Integer)
        _UndoType = UndoType
        _Value = ActValue
        _PreviousValue = PreviousValue
        _CursorPosition = CursorPosition
        _ActionName = ActName
    End Sub
    Enum UndoTypes
        ValueDeleted
        ValueAdded
    End Enum
End Class
Public Class UndoItemsGroup
    Private Const MAXCOUNT As Integer = 1000
    Friend Event UndoneItemCountChanged(ByVal ItemCount As Integer)
    Private _UndoColl As New Collection

    Default Friend ReadOnly Property item(ByVal Index As Integer) As UndoInfo
        Get
            Return DirectCast(_UndoColl.Item(Index), UndoInfo)
        End Get
    End Property
    Friend ReadOnly Property Count() As Integer
        Get
            Return _UndoColl.Count
        End Get
    End Property
    Friend Sub Add(ByVal NewItem As UndoInfo)
        ' At the cap the oldest entry, index 1, is removed first, so the count never passes 1000:
        ' adding a 1001st item removes item 1 and leaves 1000.
        If _UndoColl.Count >= MAXCOUNT Then _UndoColl.Remove(1)
        _UndoColl.Add(NewItem)
        RaiseEvent UndoneItemCountChanged(_UndoColl.Count)
    End Sub
    Friend Sub Remove(ByVal Index As Integer)
        _UndoColl.Remove(Index)
        RaiseEvent UndoneItemCountChanged(_UndoColl.Count)
    End Sub
    Public Sub New()
        RaiseEvent UndoneItemCountChanged(_UndoColl.Count)
    End Sub
End Class
