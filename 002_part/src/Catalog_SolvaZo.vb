''' <summary>
''' Column names of the grouped reports: the main (department) table and its detail (contract)
''' table, and the names of the three report kinds.
''' </summary>
Public NotInheritable Class Catalog_SolvaZo

    ''' <summary>
    ''' Holds the main-table names; each constant's value is the same text as its name, so code that
    ''' uses the constant reads or writes the column of that name.
    ''' </summary>
    Public NotInheritable Class Catalog_Main
        Public NotInheritable Class FieldTitleSchema
            Public Const DepID As String = "DepID"
            Public Const DepName As String = "DepName"
            Public Const Composit_ID As String = "Composit_ID"
            ''' <summary>
            ''' The FieldName constants keep the naming pattern of the others; their values are
            ''' likewise their own names.
            ''' </summary>
            Public Const FieldNameDep As String = "FieldNameDep"
            Public Const FieldNameDepName As String = "FieldNameDepName"
        End Class
    End Class

    ''' <summary>
    ''' Holds the detail-table names, under the class name Catalog_Deatail as spelled; callers must
    ''' use that spelling to reach these constants.
    ''' </summary>
    Public NotInheritable Class Catalog_Deatail
        Public NotInheritable Class FieldTitleSchema
            Public Const ContID As String = "ContID"
            Public Const ContNum As String = "ContNum"
            Public Const ContDate As String = "ContDate"
            Public Const DepContDate As String = "DepContDate"
            Public Const DepContStatus As String = "DepContStatus"
            Public Const DepContID As String = "DepContID"
            Public Const DepContRecID As String = "DepContRecID"
            ''' <summary>
            ''' The value keeps the underscores of the constant name exactly, so a lookup by this
            ''' name must match them.
            ''' </summary>
            Public Const FieldNameDepContID_R_ID As String = "FieldNameDepContID_R_ID"
            Public Const FieldNameDepContRef As String = "FieldNameDepContRef"
            Public Const FieldNameContDate As String = "FieldNameContDate"
            Public Const FieldNameDepContHist As String = "FieldNameDepContHist"
            Public Const FieldNameDepContDate As String = "FieldNameDepContDate"
        End Class
    End Class

End Class
