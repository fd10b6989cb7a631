' Reads the whole Flags and FlagSettings tables through typed table adapters and returns them as
' data tables. Each adapter is created on first access and kept in a shared field, so later calls
' reuse the same instance. Both read methods catch every exception and return Nothing, so callers
' must treat Nothing as a failed read.
Imports System.ComponentModel
Imports VMShared.FlagsDataSetTableAdapters

<DataObject()> Public Class FlagsDAL

    Shared _adapterFlags As FlagsTableAdapter
    Protected Shared ReadOnly Property FlagsAdapter() As FlagsTableAdapter
        Get
            If _adapterFlags Is Nothing Then
                _adapterFlags = New FlagsTableAdapter
            End If
            Return _adapterFlags
        End Get
    End Property

    Shared _adapterFlagSettings As FlagSettingsTableAdapter
    Protected Shared ReadOnly Property FlagSettings_Adapter() As FlagSettingsTableAdapter
        Get
            If _adapterFlagSettings Is Nothing Then
                _adapterFlagSettings = New FlagSettingsTableAdapter
            End If
            Return _adapterFlagSettings
        End Get
    End Property

    ''' <summary>
    ''' True marks GetAllFlags as the default Select method that design-time data-source tools offer
    ''' for this data object.
    ''' </summary>
    <DataObjectMethod(DataObjectMethodType.Select, True)>
    Public Shared Function GetAllFlags() As FlagsDataSet.FlagsDataTable
        Try
            Return FlagsAdapter.GetData()
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    <DataObjectMethod(DataObjectMethodType.Select)>
    Public Shared Function GetAllFlagSettings() As FlagsDataSet.FlagSettingsDataTable
        Try
            Return FlagSettings_Adapter.GetData()
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

End Class
