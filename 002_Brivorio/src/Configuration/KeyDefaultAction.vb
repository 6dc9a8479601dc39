' GlobalKey's constructors pick ReturnDefaultValue when given a default, and ThrowException
' otherwise.
Namespace Configuration
Public Enum KeyDefaultAction
    ReturnDefaultValue
    ThrowException
End Enum
End Namespace
