Option Strict On
Option Explicit On

''' <summary>
''' Hand-written typed DataSet; only the nested table and row types are used.
''' </summary>
Partial Public Class TableCollection
    Inherits System.Data.DataSet

    Public Sub New()
        MyBase.New("TableCollection")
    End Sub

    ''' <summary>
    ''' Operation mode definitions, saved to and read from modes.xml. A mode covers currents
    ''' from MinValue (inclusive) to MaxValue (exclusive) in A. The limits are text read with
    ''' Val; the default "0" keeps rows added in the editor grid from holding DBNull, which Val
    ''' cannot read.
    ''' </summary>
    Public Class OperationModesDataTable
        Inherits DataTable

        Public Sub New()
            ' WriteXml throws "DataTable name is not set" without a TableName.
            MyBase.New("OperationModes")
            Columns.Add("ModeName", GetType(String))
            Columns.Add("MinValue", GetType(String)).DefaultValue = "0"
            Columns.Add("MaxValue", GetType(String)).DefaultValue = "0"
        End Sub

        Protected Overrides Function CreateInstance() As DataTable
            Return New OperationModesDataTable()
        End Function
    End Class

    ''' <summary>
    ''' One row per mode: the definition copied as is, then time (s), average current (A),
    ''' capacity (A·s), energy (J) and the shares of the total as fractions (NaN if the total
    ''' is 0).
    ''' </summary>
    Public Class OperationModeResultsDataTable
        Inherits DataTable

        Public Sub New()
            MyBase.New("OperationModeResults")
            For Each Name As String In New String() {"ModeName", "MinValue", "MaxValue"}
                Columns.Add(Name, GetType(String))
            Next
            For Each Name As String In New String() {"Time", "TimeShare", "AverageCurrent", "UsedCapacity", _
                                                     "CapacityShare", "UsedEnergy", "EnergyShare"}
                Columns.Add(Name, GetType(Double))
            Next
        End Sub

        Protected Overrides Function CreateInstance() As DataTable
            Return New OperationModeResultsDataTable()
        End Function

        ' Both overrides are needed so that NewRow returns an OperationModeResultsRow; callers
        ' assign it to that type.
        Protected Overrides Function GetRowType() As Type
            Return GetType(OperationModeResultsRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New OperationModeResultsRow(builder)
        End Function
    End Class

    Public Class OperationModeResultsRow
        Inherits DataRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
    End Class

End Class
