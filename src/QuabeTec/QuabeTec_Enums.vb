' Enumerations shared by the QuabeTec layer describe connection kinds, database names and
' versions, error categories, view sources, languages, number kinds, query operators and base
' value types. They hold no logic, so their members are used only as labels and ordinals.
Namespace QuabeTec

Public Enum ConnectionType
	ODBC
	OLEDB
	MySQL
End Enum

Public Enum DatabaseName
	MySql
	Access
End Enum

Public Enum DatabaseType
	MySqlV3_23
	MySqlV4_1
	AccessV
End Enum

Public Enum ErrorType
	Unknown
	NoDescription
	QuabeTecUserError
	GetFromDatabasetoInputStringPrimaryKeyNotExist
	DeletePrimaryKeyNotExist
	DeleteOtherTableReferThisRecord
	UpdatePrimaryKeyNotExist
	UpdateIncludePrimaryKeyPrimaryKeyAlreadyExist
	InsertPrimaryAlreadyExist
	VerifyTableForeignKeyNotExist
	BooleanShouldTrueOrFalse
	DateTimeShouldDateFormat
	StringNeedToInput
	NumberShouldNumberFormat
	NumberShouldPositive
	NumberShouldInteger
	NullIsNotAllow
	EnumInputStringNotExist
End Enum

Public Enum ISViewType
	FromISTable
	FromSql
	FromView
	LateContruct
End Enum

Public Enum LanguageType
	TraditionalChinese
	SimplifiedChinese
	English
End Enum

Public Enum NumberType
	DecimalNumber
	IntegerNumber
	LongNumber
End Enum

Public Enum OperatorType
	Equal
	NotEqual
	Greater
	Smaller
	GreaterOrEqual
	SmallerOrEqual
	AndOperator
	OrOperator
	LikeOperator
	AutoLikeOperator

	''' <summary>
	''' The arithmetic and concatenation members continue the ordinal sequence after the comparison
	''' and logical ones, so inserting a member anywhere above shifts every value below it.
	''' </summary>
	PlusOperator
	MinusOperator
	TimesOperator
	DivideOperator
	StringConcatOperator
End Enum

Public Enum basetype
    WithString
    WithNumber
    WithFloat
    WithDate
    WithDateTime
    WithBoolean
End Enum

End Namespace
