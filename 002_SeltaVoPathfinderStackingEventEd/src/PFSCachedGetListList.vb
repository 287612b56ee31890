''' <summary>
''' Caches PFSCachedGetList objects in a List and finds them by Name, guarding its own methods with
''' one ReaderWriterLockSlim: queries take the read lock and changes take the write lock.
''' AddOrUpdate, also reached through the UpdateGetList event handler, removes the entries with the
''' incoming name and adds the incoming list only when none of them has the same or a newer version.
''' ReadyForUpdate asks the same version question ahead of time. Versions compare as strings with VB
''' operators, not as numbers.
''' </summary>
Public Class PFSCachedGetListList
    Inherits System.Collections.Generic.List(Of PFSCachedGetList)
    Implements ICloneable

#Region "Properties"
    Private rwlThreadLocker As New System.Threading.ReaderWriterLockSlim()
#End Region

#Region "Methods"
    ''' <summary>
    ''' Returns True when no cached list with this name has a version equal to or above verToCheck,
    ''' including when the name is absent. For example, cached "3" checked against "4" gives True,
    ''' and cached "4" checked against "4" gives False.
    ''' </summary>
    Public Function ReadyForUpdate(ByVal listName As String, ByVal verToCheck As String) As Boolean
        Dim rsvPresent As Boolean = True
        Dim rsvOutdated As IEnumerable(Of PFSCachedGetList)

        If (rwlThreadLocker.TryEnterReadLock(-1)) Then
            rsvOutdated = From cglMatched In Me
                          Where cglMatched.Name = listName
                          Select cglMatched

            For Each cglOutdated As PFSCachedGetList In rsvOutdated
                rsvPresent = If(cglOutdated.Version >= verToCheck, False, rsvPresent)
            Next

            rwlThreadLocker.ExitReadLock()
        End If

        Return rsvPresent
    End Function

    ''' <summary>
    ''' Has the shape of an event handler for PFSCachedGetListUpdateEventArgs and passes the carried
    ''' list to AddOrUpdate.
    ''' </summary>
    Public Sub UpdateGetList(ByVal sender As Object, ByVal e As PFSCachedGetListUpdateEventArgs)
        AddOrUpdate(e.UpdatedGetList)
    End Sub

    ''' <summary>
    ''' An equal version is not replaced: cached "2" with incoming "2" leaves the cache unchanged,
    ''' while incoming "3" removes every "2" entry of that name and appends the new list at the end.
    ''' </summary>
    Public Sub AddOrUpdate(ByVal list As PFSCachedGetList)
        Dim cglOutdated As IEnumerable(Of PFSCachedGetList)
        Dim listToRemove As New List(Of PFSCachedGetList)
        Dim gotMember As Boolean = False


        If (rwlThreadLocker.TryEnterWriteLock(-1)) Then
            cglOutdated = From cglMatched In Me
                          Where cglMatched.Name = list.Name
                          Select cglMatched

            ' The matches are copied out first, so the base list is not changed while the query is
            ' still enumerating it.
            listToRemove = cglOutdated.ToList()
            gotMember = (listToRemove.Count > 0)

            ' Check, Remove and Add all run under one held write lock, so the base members are
            ' used here. Re-entering the lock would throw.
            If (Not listToRemove.Any(Function(cglMatched) cglMatched.Version >= list.Version)) Then
                If (gotMember) Then
                    For Each aList As PFSCachedGetList In listToRemove
                        MyBase.Remove(aList)
                    Next
                End If

                MyBase.Add(list)
            End If

            rwlThreadLocker.ExitWriteLock()
        End If
    End Sub

    ''' <summary>
    ''' Returns the first list with this name, or Nothing when none matches.
    ''' </summary>
    Public Function GetList(ByVal name As String) As PFSCachedGetList
        Dim foundList As IEnumerable(Of PFSCachedGetList)
        Dim returnList As PFSCachedGetList = Nothing

        If (rwlThreadLocker.TryEnterReadLock(-1)) Then
            foundList = From cglMatched In Me Where cglMatched.Name = name Select cglMatched
            If (foundList.Count > 0) Then
                returnList = foundList.First
            End If
            rwlThreadLocker.ExitReadLock()
        End If

        Return returnList
    End Function

    Public Function Contains(ByVal name As String) As Boolean
        Dim containsList As Boolean
        Dim workList As IEnumerable(Of PFSCachedGetList)

        If (rwlThreadLocker.TryEnterReadLock(-1)) Then
            workList = From cglMatched In Me Where cglMatched.Name = name Select cglMatched
            containsList = workList.Count > 0
            rwlThreadLocker.ExitReadLock()
        End If

        Return containsList
    End Function

    ''' <summary>
    ''' Returns 0 when the name is not cached.
    ''' </summary>
    Public Function GetListMemberCount(ByVal name As String) As Integer
        Dim foundList As IEnumerable(Of PFSCachedGetList)
        Dim members As Integer = 0

        If (rwlThreadLocker.TryEnterReadLock(-1)) Then
            foundList = From cglMatched In Me Where cglMatched.Name = name Select cglMatched
            If (foundList.Count > 0) Then
                members = foundList.First.MemberCount
            End If
            rwlThreadLocker.ExitReadLock()
        End If

        Return members
    End Function

    ''' <summary>
    ''' Adds without checking names, so unlike AddOrUpdate it can store two lists with the same
    ''' name; GetList then returns the earlier one.
    ''' </summary>
    Public Overloads Sub Add(ByVal item As PFSCachedGetList)
        If (rwlThreadLocker.TryEnterWriteLock(-1)) Then
            MyBase.Add(item)
            rwlThreadLocker.ExitWriteLock()
        End If
    End Sub

    Public Overloads Function Remove(ByVal item As PFSCachedGetList) As Boolean
        Dim didRemove As Boolean
        If (rwlThreadLocker.TryEnterWriteLock(-1)) Then
            didRemove = MyBase.Remove(item)
            rwlThreadLocker.ExitWriteLock()
        End If

        Return didRemove
    End Function

    Public Function Clone() As Object Implements System.ICloneable.Clone
        Return PFSCachedGetListList.Clone(Me)
    End Function

    Public Function ClonePFSCachedGetListList() As PFSCachedGetListList
        Return PFSCachedGetListList.Clone(Me)
    End Function
#End Region

#Region "Shared Methods"
    ''' <summary>
    ''' Copies the source's references under its read lock, then adds them with AddOrUpdate after
    ''' releasing it. The clone holds the same list objects, and duplicate names collapse to the
    ''' first entry with the highest version.
    ''' </summary>
    Public Shared Function Clone(ByRef source As PFSCachedGetListList) As PFSCachedGetListList
        Dim clonedList As New PFSCachedGetListList
        Dim sourceItems As New List(Of PFSCachedGetList)

        If (source.rwlThreadLocker.TryEnterReadLock(-1)) Then
            sourceItems.AddRange(source)
            source.rwlThreadLocker.ExitReadLock()
        End If

        For Each listCache As PFSCachedGetList In sourceItems
            clonedList.AddOrUpdate(listCache)
        Next

        Return clonedList
    End Function
#End Region

End Class
