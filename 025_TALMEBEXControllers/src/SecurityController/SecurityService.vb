Imports TALMEBEX.Infrastructure.[Interface]
Imports TALMEBEX.SecurityController.[Interface].Services

Namespace SecurityController.Services

    ''' <summary>The unit permissions of the controllers' data (UnitPermissions/Unit, by name).</summary>
    Public Class SecurityService
        Implements ISecurityService

        ''' <summary>
        ''' Unit names match ignoring case but not trailing blanks, and the first matching Unit
        ''' wins. An unlisted unit gives Nothing rather than an access object whose rights are all
        ''' False.
        ''' </summary>
        Public Function GetUnitPermission(ByVal unitName As String) As IUnitAccess Implements ISecurityService.GetUnitPermission
            Dim unit As XElement = ControllerData.Root().Element("UnitPermissions").Elements("Unit").FirstOrDefault(Function(u) String.Equals(ControllerData.Text(u, "name"), unitName, StringComparison.OrdinalIgnoreCase))
            If unit Is Nothing Then Return Nothing
            ' Each right is True only when its attribute reads "true" in any case. A missing
            ' attribute means False.
            Return New UnitAccess(ControllerData.Flag(unit, "access"), ControllerData.Flag(unit, "add"), ControllerData.Flag(unit, "edit"), ControllerData.Flag(unit, "delete"))
        End Function

        ''' <summary>
        ''' An immutable snapshot of one unit's rights. Later changes to the data file do not affect
        ''' an object that has already been returned.
        ''' </summary>
        Private Class UnitAccess
            Implements IUnitAccess

            Private ReadOnly _access, _add, _edit, _delete As Boolean

            ''' <summary>
            ''' Add, edit and delete are granted only along with access. For example, access="false"
            ''' with add="true" gives CanAdd False, while CanAccess keeps the value it was given.
            ''' </summary>
            Public Sub New(ByVal access As Boolean, ByVal add As Boolean, ByVal edit As Boolean, ByVal delete As Boolean)
                _access = access
                _add = access AndAlso add
                _edit = access AndAlso edit
                _delete = access AndAlso delete
            End Sub

            Public ReadOnly Property CanAccess As Boolean Implements IUnitAccess.CanAccess
                Get
                    Return _access
                End Get
            End Property

            Public ReadOnly Property CanAdd As Boolean Implements IUnitAccess.CanAdd
                Get
                    Return _add
                End Get
            End Property

            Public ReadOnly Property CanEdit As Boolean Implements IUnitAccess.CanEdit
                Get
                    Return _edit
                End Get
            End Property

            Public ReadOnly Property CanDelete As Boolean Implements IUnitAccess.CanDelete
                Get
                    Return _delete
                End Get
            End Property
        End Class

    End Class

End Namespace
