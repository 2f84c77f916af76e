' Subclasses BindingSource and wraps Current, MoveLast, IndexOf, the indexer, Count and
' OnListChanged, each either inside a SyncLock on SyncRoot or directly, depending on doLock.
' Current also turns any exception from the base property into Nothing. Current, MoveLast, Item
' and Count use Shadows or Overloads, so they apply only when the object is accessed as
' SafeBindingsource. IndexOf and OnListChanged are overrides and apply through any reference.
Imports System.Windows.Forms
Imports System.ComponentModel
Namespace GeneralTools

    Public Class SafeBindingsource
        Inherits BindingSource
        ''' <summary>
        ''' Chooses between the locked and the direct path in every wrapped member, and as a
        ''' ReadOnly field it cannot change after construction.
        ''' </summary>
        Private ReadOnly doLock As Boolean = False
        Public Sub New(ByVal Container As IContainer)
            MyBase.New(Container)
        End Sub
        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal Datasource As Object, ByVal Datamember As String)
            MyBase.New(Datasource, Datamember)
        End Sub
        ''' <summary>
        ''' Because this shadows the base member, code holding a plain BindingSource reference still
        ''' gets the base Current and its exceptions.
        ''' </summary>
        Public Shadows ReadOnly Property Current As Object
            Get
                If doLock Then
                    SyncLock Me.SyncRoot
                        ' Assigning to the property name sets the getter's return value, so a
                        ' failing base Current yields Nothing instead of an exception.
                        Try
                            Current = MyBase.Current
                        Catch ex As Exception
                            Current = Nothing
                        End Try
                    End SyncLock
                Else
                    Try
                        Current = MyBase.Current
                    Catch ex As Exception
                        Current = Nothing
                    End Try
                End If
            End Get
        End Property
        Public Shadows Sub MoveLast()
            If doLock Then
                SyncLock Me.SyncRoot
                    MyBase.MoveLast()
                End SyncLock
            Else
                MyBase.MoveLast()
            End If
        End Sub
        Public Overrides Function IndexOf(value As Object) As Integer
            If doLock Then
                SyncLock Me.SyncRoot
                    Return MyBase.IndexOf(value)
                End SyncLock
            Else
                Return MyBase.IndexOf(value)
            End If
        End Function
        Default Public Overloads ReadOnly Property Item(index As Integer) As Object
            Get
                If doLock Then
                    SyncLock Me.SyncRoot
                        Return MyBase.Item(index)
                    End SyncLock
                Else
                    Return MyBase.Item(index)
                End If
            End Get
        End Property
        Public Overloads ReadOnly Property Count As Integer
            Get
                If doLock Then
                    SyncLock Me.SyncRoot
                        Return MyBase.Count
                    End SyncLock
                Else
                    Return MyBase.Count
                End If
            End Get
        End Property
        ''' <summary>
        ''' Locking here means list-change notifications and their handlers run while SyncRoot is
        ''' held.
        ''' </summary>
        Protected Overrides Sub OnListChanged(e As ListChangedEventArgs)
            If doLock Then
                SyncLock Me.SyncRoot
                    MyBase.OnListChanged(e)
                End SyncLock
            Else
                MyBase.OnListChanged(e)
            End If
        End Sub
    End Class
End Namespace
