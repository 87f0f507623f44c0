' Stand-in for SAP Crystal Reports' report engine (CrystalDecisions.CrystalReports.Engine). The
' engine is a renderer and is not part of the stand-in: a ReportDocument holds the parameter fields
' and tables its report declares, the values applied to the parameters and the logon given to each
' table, which the CrystalReportViewer stand-in shows.

Namespace CrystalDecisions.CrystalReports.Engine

    Public Class ReportDocument
        Inherits System.ComponentModel.Component
        Private ReadOnly ddDefinicion As New DataDefinition
        Private ReadOnly dbDatos As New Database

        Public ReadOnly Property DataDefinition As DataDefinition
            Get
                Return ddDefinicion
            End Get
        End Property

        Public ReadOnly Property Database As Database
            Get
                Return dbDatos
            End Get
        End Property

        ''' <summary>
        ''' Discards the values applied to the parameters.
        ''' </summary>
        Public Sub Refresh()
            For Each pfd As ParameterFieldDefinition In ddDefinicion.ParameterFields
                pfd.CurrentValues.Clear()
            Next
        End Sub

        ''' <summary>
        ''' Closes the report: the values applied to the parameters are discarded.
        ''' </summary>
        Public Sub Close()
            Refresh()
        End Sub

        ''' <summary>
        ''' Declares the report's parameter fields, by name, and the one table it reads.
        ''' </summary>
        Protected Sub DeclaraReporte(ByVal ParamArray parametros As String())
            For Each strNombre As String In parametros
                ddDefinicion.ParameterFields.Add(New ParameterFieldDefinition(strNombre))
            Next
            dbDatos.Tables.Add(New Table)
        End Sub
    End Class

    Public Class DataDefinition
        Public ReadOnly ParameterFields As New ParameterFieldDefinitions
    End Class

    Public Class ParameterFieldDefinitions
        Inherits List(Of ParameterFieldDefinition)

        ''' <summary>
        ''' The parameter field with this name; a name the report does not declare throws.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal fieldName As String) As ParameterFieldDefinition
            Get
                For Each pfd As ParameterFieldDefinition In Me
                    If String.Equals(pfd.Name, fieldName, StringComparison.OrdinalIgnoreCase) Then Return pfd
                Next
                Throw New ArgumentException("El reporte no tiene el parámetro '" & fieldName & "'.", "fieldName")
            End Get
        End Property
    End Class

    Public Class ParameterFieldDefinition
        Private ReadOnly strNombre As String
        Private ReadOnly pvActuales As New CrystalDecisions.Shared.ParameterValues

        Public Sub New(ByVal nombre As String)
            strNombre = nombre
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return strNombre
            End Get
        End Property

        Public ReadOnly Property CurrentValues As CrystalDecisions.Shared.ParameterValues
            Get
                Return pvActuales
            End Get
        End Property

        Public Sub ApplyCurrentValues(ByVal currentValues As CrystalDecisions.Shared.ParameterValues)
            pvActuales.Clear()
            pvActuales.AddRange(currentValues)
        End Sub
    End Class

    Public Class Database
        Public ReadOnly Tables As New Tables
    End Class

    Public Class Tables
        Inherits List(Of Table)
    End Class

    Public Class Table
        Private tliLogon As New CrystalDecisions.Shared.TableLogOnInfo

        ''' <summary>
        ''' A copy of the table's logon; changes take effect through ApplyLogOnInfo.
        ''' </summary>
        Public ReadOnly Property LogOnInfo As CrystalDecisions.Shared.TableLogOnInfo
            Get
                Return New CrystalDecisions.Shared.TableLogOnInfo With {.ConnectionInfo = tliLogon.ConnectionInfo}
            End Get
        End Property

        Public Sub ApplyLogOnInfo(ByVal logOnInfo As CrystalDecisions.Shared.TableLogOnInfo)
            tliLogon = logOnInfo
        End Sub
    End Class

End Namespace
