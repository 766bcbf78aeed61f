' Defines two choices, Content and Value, numbered 0 and 1 by default.
Imports System.Data.OleDb

Public Enum EnumComboItem
    Content
    Value
End Enum
