''' <summary>
''' Server types as stored in the settings: 0 takes the bracket dialect (Microsoft SQL Server),
''' every other value MySQL's backticks.
''' </summary>
Public Enum ConServerTyp
    AccessDB = 0
End Enum
