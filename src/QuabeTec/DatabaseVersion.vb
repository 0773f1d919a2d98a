Namespace QuabeTec
''' <summary>The SQL dialect a connection generates: Access, or MySQL 3.23 / 4.1.</summary>
Public Class DatabaseVersion
    Public DBType As DatabaseType

    Public Sub New(ByVal t As DatabaseType)
        DBType = t
    End Sub

    Public Function GetDatabasetype() As DatabaseName
        If DBType = DatabaseType.AccessV Then Return DatabaseName.Access
        Return DatabaseName.MySql
    End Function
End Class

''' <summary>The codes of ISExpression.CFV: what an operand is.</summary>
Public Enum ConstantFieldValue
    UseConstant = 1
    ''' <summary>A table field, whose DefaultInputString gives the column's default.</summary>
    UseConstantDefaultValue = 2
    UseViewField = 3
End Enum
End Namespace
