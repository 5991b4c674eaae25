Imports System.Collections.Generic
Imports System.Collections.ObjectModel
Imports System.Threading
Imports System.Windows.Threading
Imports System.Collections.Specialized

''' <summary>
''' Class that acts like an Observable Collection and can be bound
''' to a control but is also thread safe.
''' </summary>
''' <typeparam name="T"></typeparam>
''' <remarks></remarks>
Public Class SafeObservableCollection(Of T)
    Implements IList(Of T), INotifyCollectionChanged

    ''' <summary>
    ''' Private collection we wrap
    ''' </summary>
    ''' <remarks></remarks>
    Dim _collection As List(Of T) = New List(Of T)
    ''' <summary>
    ''' Dispatcher to call for events
    ''' </summary>
    ''' <remarks></remarks>
    Dim _dispatcher As Dispatcher
    ''' <summary>
    ''' Flag if collection is read only or not
    ''' </summary>
    ''' <remarks></remarks>
    Dim _isReadOnly As Boolean = False

    ''' <summary>
    ''' Event when collection changed
    ''' </summary>
    ''' <remarks></remarks>
    Public Event CollectionChanged As _
        System.Collections.Specialized.NotifyCollectionChangedEventHandler _
            Implements INotifyCollectionChanged.CollectionChanged

    ''' <summary>
    ''' One lock guards _collection. Every acquire below passes -1, so callers wait indefinitely
    ''' rather than time out.
    ''' </summary>
    Dim sync As New ReaderWriterLock

    ''' <summary>
    ''' Default constructor
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' Captures the dispatcher of the constructing thread. Create the collection on the UI
        ' thread so that changes and events run where the bound controls live.
        _dispatcher = Dispatcher.CurrentDispatcher
    End Sub

    ''' <summary>
    ''' Each value goes through Add. From another thread, each item is queued separately and raises
    ''' its own Add event.
    ''' </summary>
    Public Sub AppendList(ByVal values As System.Collections.Generic.IEnumerable(Of T))
        For Each k As T In values
            Add(k)
        Next
    End Sub

    ''' <summary>
    ''' Add item to collection, fire collectionchanged event
    ''' Since it can be called from any thread, it has to be
    ''' called in the correct thread through the dispatcher
    ''' </summary>
    ''' <param name="item"></param>
    ''' <remarks></remarks>
    Public Sub Add(ByVal item As T) Implements ICollection(Of T).Add
        ' On the dispatcher thread the change happens at once. From any other thread it is queued
        ' with BeginInvoke and the call returns immediately, so an immediate Count or Contains may
        ' not see the item yet.
        If Thread.CurrentThread Is _dispatcher.Thread Then
            doAdd(item)
        Else
            _dispatcher.BeginInvoke(Sub() doAdd(item))
        End If
    End Sub

    ''' <summary>
    ''' Clear collection, fire collectionchanged event
    ''' Since it can be called from any thread, it has to be
    ''' called in the correct thread through the dispatcher
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Clear() Implements ICollection(Of T).Clear

        If Thread.CurrentThread Is _dispatcher.Thread Then
            doClear()
        Else
            _dispatcher.BeginInvoke(Sub() doClear())
        End If

    End Sub

    ''' <summary>
    ''' Check whether item is in collection
    ''' </summary>
    ''' <param name="item"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Contains(ByVal item As T) As Boolean _
        Implements ICollection(Of T).Contains

        sync.AcquireReaderLock(-1)
        Contains = _collection.Contains(item)
        sync.ReleaseReaderLock()

    End Function

    ''' <summary>
    ''' Copy all the element to an array
    ''' </summary>
    ''' <param name="array">target array</param>
    ''' <param name="arrayIndex">target index</param>
    ''' <remarks></remarks>
    Public Sub CopyTo(ByVal array() As T, ByVal arrayIndex As Integer) _
        Implements ICollection(Of T).CopyTo
        ' This takes the writer lock, so it also excludes concurrent readers.
        sync.AcquireWriterLock(-1)
        _collection.CopyTo(array, arrayIndex)
        sync.ReleaseWriterLock()
    End Sub

    ''' <summary>
    ''' Count of elements
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Count() As Integer Implements ICollection(Of T).Count
        Get
            sync.AcquireReaderLock(-1)
            Count = _collection.Count
            sync.ReleaseReaderLock()
        End Get
    End Property

    ''' <summary>
    ''' Readonly or not
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property IsReadOnly() As Boolean _
        Implements ICollection(Of T).IsReadOnly
        Get
            Return _isReadOnly
        End Get
    End Property

    ''' <summary>
    ''' Remove item from collection
    ''' Since it can be called from any thread, it has to be
    ''' called in the correct thread through the dispatcher
    ''' </summary>
    ''' <param name="item"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Remove(ByVal item As T) As Boolean _
        Implements ICollection(Of T).Remove

        If Thread.CurrentThread Is _dispatcher.Thread Then
            Return doRemove(item)
        Else
            Return CBool(_dispatcher.Invoke(New Func(Of T, Boolean)(AddressOf doRemove), item))
        End If

    End Function

    ''' <summary>
    ''' IEnumerable implementation
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetEnumerator() As System.Collections.Generic.IEnumerator(Of T) _
        Implements System.Collections.Generic.IEnumerable(Of T).GetEnumerator

        ' A copy taken under the reader lock, so changes made meanwhile do not break it.
        sync.AcquireReaderLock(-1)
        Try
            Return New List(Of T)(_collection).GetEnumerator
        Finally
            sync.ReleaseReaderLock()
        End Try

    End Function

    ''' <summary>
    ''' Get the index of an item
    ''' </summary>
    ''' <param name="item"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IndexOf(ByVal item As T) As Integer _
        Implements System.Collections.Generic.IList(Of T).IndexOf

        sync.AcquireReaderLock(-1)
        IndexOf = _collection.IndexOf(item)
        sync.ReleaseReaderLock()

    End Function

    ''' <summary>
    ''' Insert item into position, raise collectionchanged event
    '''  Since it can be called from any thread, it has to be
    ''' called in the correct thread through the dispatcher
    ''' </summary>
    ''' <param name="index">index ofthe change</param>
    ''' <param name="item">item to insert</param>
    ''' <remarks></remarks>
    Public Sub Insert(ByVal index As Integer, ByVal item As T) Implements System.Collections.Generic.IList(Of T).Insert

        If Thread.CurrentThread Is _dispatcher.Thread Then
            doInsert(index, item)
        Else
            _dispatcher.BeginInvoke(Sub() doInsert(index, item))
        End If

    End Sub

    Default Public Property Item(ByVal index As Integer) As T Implements System.Collections.Generic.IList(Of T).Item
        Get
            sync.AcquireReaderLock(-1)
            Try
                Item = _collection(index)
            Finally
                sync.ReleaseReaderLock()
            End Try
        End Get
        Set(ByVal value As T)
            ' Replaced on the dispatcher thread, as the other changes are.
            If Thread.CurrentThread IsNot _dispatcher.Thread Then
                _dispatcher.BeginInvoke(Sub() Me.Item(index) = value)
                Exit Property
            End If
            sync.AcquireWriterLock(-1)
            ' An index at or past the end is ignored without an exception, and no event is raised.
            If _collection.Count = 0 OrElse _collection.Count <= index Then
                sync.ReleaseWriterLock()
                Exit Property
            End If

            Dim oldItem As T = _collection(index)
            _collection(index) = value
            RaiseEvent CollectionChanged(Me, New NotifyCollectionChangedEventArgs(NotifyCollectionChangedAction.Replace, value, oldItem, index))
            sync.ReleaseWriterLock()
        End Set
    End Property

    ''' <summary>
    ''' Remove item at position, raise collectionchanged event
    '''  Since it can be called from any thread, it has to be
    ''' called in the correct thread through the dispatcher
    ''' </summary>
    ''' <param name="index"></param>
    ''' <remarks></remarks>
    Public Sub RemoveAt(ByVal index As Integer) _
        Implements System.Collections.Generic.IList(Of T).RemoveAt

        If Thread.CurrentThread Is _dispatcher.Thread Then
            doRemoveAt(index)
        Else
            _dispatcher.BeginInvoke(Sub() doRemoveAt(index))
        End If

    End Sub

    Public Function GetEnumerator1() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator

        Return GetEnumerator()
    End Function

    ''' <summary>
    ''' Do the real add, call collection changed
    ''' </summary>
    ''' <param name="item"></param>
    ''' <remarks></remarks>
    Private Sub doAdd(ByVal item As T)
        sync.AcquireWriterLock(-1)
        _collection.Add(item)
        ' The event is raised while the writer lock is held. Handlers run on the dispatcher thread
        ' and can still read Count or items, because ReaderWriterLock lets the writer-lock owner
        ' take a reader lock.
        RaiseEvent CollectionChanged(Me, New NotifyCollectionChangedEventArgs(NotifyCollectionChangedAction.Add, item))
        sync.ReleaseWriterLock()
    End Sub

    ''' <summary>
    ''' Do the real clear, call collectionchanged
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub doClear()
        sync.AcquireWriterLock(-1)
        _collection.Clear()
        ' Reset carries no items. Bound views rebuild from the now-empty list.
        RaiseEvent CollectionChanged(Me, New NotifyCollectionChangedEventArgs(NotifyCollectionChangedAction.Reset))
        sync.ReleaseWriterLock()
    End Sub

    ''' <summary>
    ''' Do the real remove, only raise event if the real remove succeeded
    ''' </summary>
    ''' <param name="item"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function doRemove(ByVal item As T) As Boolean
        'return true if the item was successfully removed from the collection, otherwise false. This method also returns false 
        'if item is not found in the original collection.
        sync.AcquireWriterLock(-1)
        ' The position is taken before removal because a Remove event must report it. For example,
        ' removing "b" from [a, b, c] reports index 1.
        Dim index As Integer = _collection.IndexOf(item)
        If (index = -1) Then
            sync.ReleaseWriterLock()
            Return False
        End If
        doRemove = _collection.Remove(item)
        ' No event is raised unless the list actually changed.
        If doRemove Then RaiseEvent CollectionChanged(Me, New NotifyCollectionChangedEventArgs(NotifyCollectionChangedAction.Remove, item, index))
        sync.ReleaseWriterLock()
    End Function

    ''' <summary>
    ''' Do the real insert, call collectionchanged
    ''' </summary>
    ''' <param name="index"></param>
    ''' <param name="item"></param>
    ''' <remarks></remarks>
    Private Sub doInsert(ByVal index As Integer, ByVal item As T)
        sync.AcquireWriterLock(-1)
        ' The event carries the index, so bound views insert at the same position. The index must
        ' lie in 0 to Count; the lock is released whatever happens.
        Try
            _collection.Insert(index, item)
            RaiseEvent CollectionChanged(Me, New NotifyCollectionChangedEventArgs(NotifyCollectionChangedAction.Add, item, index))
        Finally
            sync.ReleaseWriterLock()
        End Try
    End Sub

    ''' <summary>
    ''' Do the real removeat, only if the index is appropriate
    ''' </summary>
    ''' <param name="index"></param>
    ''' <remarks></remarks>
    Private Sub doRemoveAt(ByVal index As Integer)
        sync.AcquireWriterLock(-1)
        ' An index at or past the end is ignored silently, and no event is raised.
        If _collection.Count = 0 OrElse _collection.Count <= index Then
            sync.ReleaseWriterLock()
            Exit Sub
        Else
            _collection.RemoveAt(index)
            ' This raises Reset rather than Remove, so bound views rebuild from the whole list
            ' instead of removing one row.
            RaiseEvent CollectionChanged(Me, New NotifyCollectionChangedEventArgs(NotifyCollectionChangedAction.Reset))
        End If
        sync.ReleaseWriterLock()
    End Sub

End Class
