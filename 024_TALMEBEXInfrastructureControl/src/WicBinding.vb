''' <summary>
''' The Binding the views' designers use. A control value of Nothing (an empty WICComboBox,
''' a cleared date) is written back as Nothing, not DBNull, so nullable entity properties take it.
''' </summary>
Public Class WicBinding
    Inherits Binding

    Public Sub New(ByVal propertyName As String, ByVal dataSource As Object, ByVal dataMember As String)
        Me.New(propertyName, dataSource, dataMember, False)
    End Sub

    Public Sub New(ByVal propertyName As String, ByVal dataSource As Object, ByVal dataMember As String, ByVal formattingEnabled As Boolean)
        Me.New(propertyName, dataSource, dataMember, formattingEnabled, DataSourceUpdateMode.OnValidation)
    End Sub

    Public Sub New(ByVal propertyName As String, ByVal dataSource As Object, ByVal dataMember As String, ByVal formattingEnabled As Boolean, ByVal dataSourceUpdateMode As DataSourceUpdateMode)
        Me.New(propertyName, dataSource, dataMember, formattingEnabled, dataSourceUpdateMode, Nothing)
    End Sub

    Public Sub New(ByVal propertyName As String, ByVal dataSource As Object, ByVal dataMember As String, ByVal formattingEnabled As Boolean, ByVal dataSourceUpdateMode As DataSourceUpdateMode, ByVal nullValue As Object)
        Me.New(propertyName, dataSource, dataMember, formattingEnabled, dataSourceUpdateMode, nullValue, String.Empty)
    End Sub

    Public Sub New(ByVal propertyName As String, ByVal dataSource As Object, ByVal dataMember As String, ByVal formattingEnabled As Boolean, ByVal dataSourceUpdateMode As DataSourceUpdateMode, ByVal nullValue As Object, ByVal formatString As String)
        MyBase.New(propertyName, dataSource, dataMember, formattingEnabled, dataSourceUpdateMode, nullValue, formatString)
        ' Mono's Binding constructor drops the formattingEnabled it is given.
        Me.FormattingEnabled = formattingEnabled
        Me.DataSourceNullValue = Nothing
    End Sub

End Class
