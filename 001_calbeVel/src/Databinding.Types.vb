' Defines nested Databinding types: two enums whose members start at 1, so a default zero value
' matches none, and ColumnMapping, which holds a string-to-string dictionary.
Imports Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports FrameworkObjects

Partial Public Class Databinding

    Public Enum DataBindingMethods
        Standard = 1
        Customized = 2
        InMemory = 3
    End Enum

    Public Class ColumnMapping
        Private l_Mapping As Dictionary (Of String,String) = New Dictionary (Of String,String)

        Public Property Mapping As Dictionary (Of String,String)
        Get
            Return l_Mapping
        End Get

        set(value As Dictionary (Of String,String))
         ' Stores the caller's dictionary itself, so changes made through either reference are
         ' shared.
         l_Mapping = value
        End set
        End Property
End Class

    Public Enum ConnectionTypes
        SQLDatabase = 1
        OLEDatabase = 2
    End Enum
End Class
