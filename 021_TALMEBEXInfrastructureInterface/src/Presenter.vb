Imports System.Windows.Forms
Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.EventBroker

Namespace TALMEBEX.Infrastructure.[Interface]

    ''' <summary>
    ''' Base of the module's presenters. The view's CreateNew property builds it in the view's WorkItem, which
    ''' it gets injected; Dispose takes it out of that WorkItem, so its topic subscriptions end.
    ''' A save task is offered to the shell on the global topic "AddSaveTask" (EventArgs(Of SaveTask)) and
    ''' withdrawn on "RemoveSaveTask"; running it calls Save and then EndSave with Save's answer. The topics
    ''' "ShowSystemMessage" and "RemoveSystemMessage" tell the shell when a view opens and closes.
    ''' </summary>
    Public MustInherit Class Presenter(Of TView)
        Implements IDisposable

        Private _view As TView
        Private _workItem As WorkItem
        Private _saveTask As SaveTask
        Private _mouseLocks As Integer

        <ServiceDependency()> _
        Public Property WorkItem() As WorkItem
            Get
                Return _workItem
            End Get
            Set(ByVal value As WorkItem)
                _workItem = value
            End Set
        End Property

        Public Property View() As TView
            Get
                Return _view
            End Get
            Set(ByVal value As TView)
                _view = value
            End Set
        End Property

        ''' <summary>Called by the view once it is loaded.</summary>
        Public Overridable Sub OnViewReady()
        End Sub

        Protected Overridable Function Save() As Boolean
            Return True
        End Function

        Protected Overridable Sub EndSave(ByVal isDone As Boolean)
        End Sub

        Protected Overridable Sub PrepareToClose()
        End Sub

        ''' <summary>Prepares the view to close and closes it in the workspace that shows it.</summary>
        Protected Sub CloseView()
            PrepareToClose()
            Dim item As WorkItem = WorkItem
            While item IsNot Nothing
                For Each workspace As SmartParts.IWorkspace In item.Workspaces
                    workspace.Close(View)
                Next
                item = item.Parent
            End While
        End Sub

        Protected Sub AddSaveTask(ByVal name As String, ByVal text As String)
            _saveTask = New SaveTask(name, text, AddressOf RunSave)
            FireGlobal("AddSaveTask", New EventArgs(Of SaveTask)(_saveTask))
        End Sub

        Protected Sub RemoveSaveTask()
            If _saveTask IsNot Nothing Then
                FireGlobal("RemoveSaveTask", New EventArgs(Of SaveTask)(_saveTask))
                _saveTask = Nothing
            End If
        End Sub

        Private Function RunSave() As Boolean
            Dim isDone As Boolean = Save()
            EndSave(isDone)
            Return isDone
        End Function

        Protected Sub ShowSystemMessage()
            FireGlobal("ShowSystemMessage", System.EventArgs.Empty)
        End Sub

        Protected Sub RemoveSystemMessage()
            FireGlobal("RemoveSystemMessage", System.EventArgs.Empty)
        End Sub

        ''' <summary>Shows the wait cursor until the matching UnLockMouse.</summary>
        Protected Sub LockMouse()
            _mouseLocks += 1
            Cursor.Current = Cursors.WaitCursor
        End Sub

        Protected Sub UnLockMouse()
            If _mouseLocks > 0 Then
                _mouseLocks -= 1
            End If
            If _mouseLocks = 0 Then
                Cursor.Current = Cursors.Default
            End If
        End Sub

        Private Sub FireGlobal(ByVal topic As String, ByVal e As System.EventArgs)
            If WorkItem IsNot Nothing Then
                WorkItem.RootWorkItem.EventTopics(topic).Fire(Me, e, WorkItem, PublicationScope.Global)
            End If
        End Sub

        Public Overridable Sub Dispose() Implements IDisposable.Dispose
            If WorkItem IsNot Nothing Then
                WorkItem.Items.Remove(Me)
            End If
        End Sub

    End Class

    ''' <summary>A save command a presenter offers to the shell.</summary>
    Public Class SaveTask

        Private ReadOnly _run As Func(Of Boolean)

        Public Sub New(ByVal name As String, ByVal text As String, ByVal run As Func(Of Boolean))
            Me.Name = name
            Me.Text = text
            _run = run
        End Sub

        Public ReadOnly Property Name() As String
        Public ReadOnly Property Text() As String

        ''' <summary>Saves; True when the save went through.</summary>
        Public Function Run() As Boolean
            Return _run()
        End Function

    End Class

End Namespace
