Namespace ExceptionDataSetTableAdapters
    
    '''<summary>
    '''Represents the connection and commands used to retrieve and save data.
    '''</summary>
    <Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
     Global.System.ComponentModel.ToolboxItem(true),  _
     Global.System.ComponentModel.DataObjectAttribute(true),  _
     Global.System.ComponentModel.DesignerAttribute("Microsoft.VSDesigner.DataSource.Design.TableAdapterDesigner, Microsoft.VSDesigner"& _ 
        ", Version=10.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"),  _
     Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter")>  _
    Public Class tblexceptionsTableAdapter
        Inherits Global.System.ComponentModel.Component
        
        Private WithEvents _adapter As Devart.Data.MySql.MySqlDataAdapter
        
        Private _connection As Devart.Data.MySql.MySqlConnection
        
        Private _transaction As Global.System.Data.Common.DbTransaction
        
        Private _commandCollection() As Devart.Data.MySql.MySqlCommand
        
        Private _clearBeforeFill As Boolean
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub New()
            MyBase.New
            Me.ClearBeforeFill = true
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Friend ReadOnly Property Adapter() As Devart.Data.MySql.MySqlDataAdapter
            Get
                If (Me._adapter Is Nothing) Then
                    Me.InitAdapter
                End If
                Return Me._adapter
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Property Connection() As Devart.Data.MySql.MySqlConnection
            Get
                If (Me._connection Is Nothing) Then
                    Me.InitConnection
                End If
                Return Me._connection
            End Get
            Set
                Me._connection = value
                If (Not (Me.Adapter.InsertCommand) Is Nothing) Then
                    Me.Adapter.InsertCommand.Connection = value
                End If
                If (Not (Me.Adapter.DeleteCommand) Is Nothing) Then
                    Me.Adapter.DeleteCommand.Connection = value
                End If
                If (Not (Me.Adapter.UpdateCommand) Is Nothing) Then
                    Me.Adapter.UpdateCommand.Connection = value
                End If
                Dim i As Integer = 0
                Do While (i < Me.CommandCollection.Length)
                    If (Not (Me.CommandCollection(i)) Is Nothing) Then
                        CType(Me.CommandCollection(i),Global.System.Data.Common.DbCommand).Connection = value
                    End If
                    i = (i + 1)
                Loop
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Property Transaction() As Global.System.Data.Common.DbTransaction
            Get
                Return Me._transaction
            End Get
            Set
                Me._transaction = value
                Dim i As Integer = 0
                Do While (i < Me.CommandCollection.Length)
                    CType(Me.CommandCollection(i),Global.System.Data.Common.DbCommand).Transaction = Me._transaction
                    i = (i + 1)
                Loop
                If ((Not (Me.Adapter) Is Nothing)  _
                            AndAlso (Not (Me.Adapter.DeleteCommand) Is Nothing)) Then
                    CType(Me.Adapter.DeleteCommand,Global.System.Data.Common.DbCommand).Transaction = Me._transaction
                End If
                If ((Not (Me.Adapter) Is Nothing)  _
                            AndAlso (Not (Me.Adapter.InsertCommand) Is Nothing)) Then
                    CType(Me.Adapter.InsertCommand,Global.System.Data.Common.DbCommand).Transaction = Me._transaction
                End If
                If ((Not (Me.Adapter) Is Nothing)  _
                            AndAlso (Not (Me.Adapter.UpdateCommand) Is Nothing)) Then
                    CType(Me.Adapter.UpdateCommand,Global.System.Data.Common.DbCommand).Transaction = Me._transaction
                End If
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected ReadOnly Property CommandCollection() As Devart.Data.MySql.MySqlCommand()
            Get
                If (Me._commandCollection Is Nothing) Then
                    Me.InitCommandCollection
                End If
                Return Me._commandCollection
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ClearBeforeFill() As Boolean
            Get
                Return Me._clearBeforeFill
            End Get
            Set
                Me._clearBeforeFill = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Private Sub InitAdapter()
            Me._adapter = New Devart.Data.MySql.MySqlDataAdapter()
            Dim tableMapping As Global.System.Data.Common.DataTableMapping = New Global.System.Data.Common.DataTableMapping()
            tableMapping.SourceTable = "Table"
            tableMapping.DataSetTable = "tblexceptions"
            tableMapping.ColumnMappings.Add("eventID", "eventID")
            tableMapping.ColumnMappings.Add("logDateTime", "logDateTime")
            tableMapping.ColumnMappings.Add("exSource", "exSource")
            tableMapping.ColumnMappings.Add("exMessage", "exMessage")
            tableMapping.ColumnMappings.Add("pageOrform", "pageOrform")
            tableMapping.ColumnMappings.Add("targetSite", "targetSite")
            tableMapping.ColumnMappings.Add("stackTrace", "stackTrace")
            Me._adapter.TableMappings.Add(tableMapping)
            Me._adapter.DeleteCommand = New Devart.Data.MySql.MySqlCommand()
            Me._adapter.DeleteCommand.Connection = Me.Connection
            Me._adapter.DeleteCommand.CommandText = "DELETE FROM `ops_update`.`tblexceptions` WHERE ((`eventID` = :Original_eventID) A"& _ 
                "ND (`logDateTime` = :Original_logDateTime) AND ((:IsNull_exSource = 1 AND `exSou"& _ 
                "rce` IS NULL) OR (`exSource` = :Original_exSource)) AND ((:IsNull_exMessage = 1 "& _ 
                "AND `exMessage` IS NULL) OR (`exMessage` = :Original_exMessage)) AND ((:IsNull_pa"& _ 
                "geOrform = 1 AND `pageOrform` IS NULL) OR (`pageOrform` = :Original_pageOrform))"& _ 
                " AND ((:IsNull_targetSite = 1 AND `targetSite` IS NULL) OR (`targetSite` = :Orig"& _ 
                "inal_targetSite)) AND ((:IsNull_stackTrace = 1 AND `stackTrace` IS NULL) OR (`st"& _ 
                "ackTrace` = :Original_stackTrace)))"
            Me._adapter.DeleteCommand.CommandType = Global.System.Data.CommandType.Text
            Dim param As Devart.Data.MySql.MySqlParameter = New Devart.Data.MySql.MySqlParameter()
            param.ParameterName = "Original_eventID"
            param.DbType = Global.System.Data.DbType.Int32
            param.MySqlType = Devart.Data.MySql.MySqlType.Int
            param.IsNullable = true
            param.SourceColumn = "eventID"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            Me._adapter.DeleteCommand.Parameters.Add(param)
            param = New Devart.Data.MySql.MySqlParameter()
            param.ParameterName = "Original_logDateTime"
            param.DbType = Global.System.Data.DbType.DateTime
            param.MySqlType = Devart.Data.MySql.MySqlType.DateTime
            param.IsNullable = true
            param.SourceColumn = "logDateTime"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            Me._adapter.DeleteCommand.Parameters.Add(param)
            param = New Devart.Data.MySql.MySqlParameter()
            param.ParameterName = "IsNull_exSource"
            param.DbType = Global.System.Data.DbType.Int32
            param.MySqlType = Devart.Data.MySql.MySqlType.Int
            param.IsNullable = true
            param.SourceColumn = "exSource"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            param.SourceColumnNullMapping = true
            Me._adapter.DeleteCommand.Parameters.Add(param)
            param = New Devart.Data.MySql.MySqlParameter()
            param.ParameterName = "Original_exSource"
            param.MySqlType = Devart.Data.MySql.MySqlType.Text
            param.IsNullable = true
            param.SourceColumn = "exSource"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            Me._adapter.DeleteCommand.Parameters.Add(param)
            param = New Devart.Data.MySql.MySqlParameter()
            param.ParameterName = "IsNull_exMessage"
            param.DbType = Global.System.Data.DbType.Int32
            param.MySqlType = Devart.Data.MySql.MySqlType.Int
            param.IsNullable = true
            param.SourceColumn = "exMessage"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            param.SourceColumnNullMapping = true
            Me._adapter.DeleteCommand.Parameters.Add(param)
            param = New Devart.Data.MySql.MySqlParameter()
            param.ParameterName = "Original_exMessage"
            param.MySqlType = Devart.Data.MySql.MySqlType.Text
            param.IsNullable = true
            param.SourceColumn = "exMessage"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            Me._adapter.DeleteCommand.Parameters.Add(param)
            param = New Devart.Data.MySql.MySqlParameter()
            param.ParameterName = "IsNull_pageOrform"
            param.DbType = Global.System.Data.DbType.Int32
            param.MySqlType = Devart.Data.MySql.MySqlType.Int
            param.IsNullable = true
            param.SourceColumn = "pageOrform"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            param.SourceColumnNullMapping = true
            Me._adapter.DeleteCommand.Parameters.Add(param)
            param = New Devart.Data.MySql.MySqlParameter()
            param.ParameterName = "Original_pageOrform"
            param.MySqlType = Devart.Data.MySql.MySqlType.Text
            param.IsNullable = true
            param.SourceColumn = "pageOrform"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            Me._adapter.DeleteCommand.Parameters.Add(param)
            param = New Devart.Data.MySql.MySqlParameter()
            param.ParameterName = "IsNull_targetSite"
            param.DbType = Global.System.Data.DbType.Int32
            param.MySqlType = Devart.Data.MySql.MySqlType.Int
            param.IsNullable = true
            param.SourceColumn = "targetSite"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            param.SourceColumnNullMapping = true
            Me._adapter.DeleteCommand.Parameters.Add(param)
            param = New Devart.Data.MySql.MySqlParameter()
            param.ParameterName = "Original_targetSite"
            param.MySqlType = Devart.Data.MySql.MySqlType.Text
            param.IsNullable = true
            param.SourceColumn = "targetSite"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            Me._adapter.DeleteCommand.Parameters.Add(param)
            param = New Devart.Data.MySql.MySqlParameter()
            param.ParameterName = "IsNull_stackTrace"
            param.DbType = Global.System.Data.DbType.Int32
            param.MySqlType = Devart.Data.MySql.MySqlType.Int
            param.IsNullable = true
            param.SourceColumn = "stackTrace"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            param.SourceColumnNullMapping = true
            Me._adapter.DeleteCommand.Parameters.Add(param)
            param = New Devart.Data.MySql.MySqlParameter()
            param.ParameterName = "Original_stackTrace"
            param.MySqlType = Devart.Data.MySql.MySqlType.Text
            param.IsNullable = true
            param.SourceColumn = "stackTrace"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            Me._adapter.DeleteCommand.Parameters.Add(param)
            Me._adapter.InsertCommand = New Devart.Data.MySql.MySqlCommand()
            Me._adapter.InsertCommand.Connection = Me.Connection
            Me._adapter.InsertCommand.CommandText = "INSERT INTO `ops_update`.`tblexceptions` (`logDateTime`, `exSource`, `exMessage`,"& _ 
                " `pageOrform`, `targetSite`, `stackTrace`) VALUES (:logDateTime, :exSource, :exM"& _ 
                "essage, :pageOrform, :targetSite, :stackTrace)"
            Me._adapter.InsertCommand.CommandType = Global.System.Data.CommandType.Text
            param = New Devart.Data.MySql.MySqlParameter()
            param.ParameterName = "logDateTime"
            param.DbType = Global.System.Data.DbType.DateTime
            param.MySqlType = Devart.Data.MySql.MySqlType.DateTime
            param.IsNullable = true
            param.SourceColumn = "logDateTime"
            Me._adapter.InsertCommand.Parameters.Add(param)
            param = New Devart.Data.MySql.MySqlParameter()
            param.ParameterName = "exSource"
            param.MySqlType = Devart.Data.MySql.MySqlType.Text
            param.IsNullable = true
            param.SourceColumn = "exSource"
            Me._adapter.InsertCommand.Parameters.Add(param)
            param = New Devart.Data.MySql.MySqlParameter()
            param.ParameterName = "exMessage"
            param.MySqlType = Devart.Data.MySql.MySqlType.Text
            param.IsNullable = true
            param.SourceColumn = "exMessage"
            Me._adapter.InsertCommand.Parameters.Add(param)
            param = New Devart.Data.MySql.MySqlParameter()
            param.ParameterName = "pageOrform"
            param.MySqlType = Devart.Data.MySql.MySqlType.Text
            param.IsNullable = true
            param.SourceColumn = "pageOrform"
            Me._adapter.InsertCommand.Parameters.Add(param)
            param = New Devart.Data.MySql.MySqlParameter()
            param.ParameterName = "targetSite"
            param.MySqlType = Devart.Data.MySql.MySqlType.Text
            param.IsNullable = true
            param.SourceColumn = "targetSite"
            Me._adapter.InsertCommand.Parameters.Add(param)
            param = New Devart.Data.MySql.MySqlParameter()
            param.ParameterName = "stackTrace"
            param.MySqlType = Devart.Data.MySql.MySqlType.Text
            param.IsNullable = true
            param.SourceColumn = "stackTrace"
            Me._adapter.InsertCommand.Parameters.Add(param)
            Me._adapter.UpdateCommand = New Devart.Data.MySql.MySqlCommand()
            Me._adapter.UpdateCommand.Connection = Me.Connection
            Me._adapter.UpdateCommand.CommandText = "UPDATE `ops_update`.`tblexceptions` SET `logDateTime` = :logDateTime, `exSource` "& _ 
                "= :exSource, `exMessage` = :exMessage, `pageOrform` = :pageOrform, `targetSite` "& _ 
                "= :targetSite, `stackTrace` = :stackTrace WHERE ((`eventID` = :Original_eventID)"& _ 
                " AND (`logDateTime` = :Original_logDateTime) AND ((:IsNull_exSource = 1 AND `exS"& _ 
                "ource` IS NULL) OR (`exSource` = :Original_exSource)) AND ((:IsNull_exMessage = "& _ 
                "1 AND `exMessage` IS NULL) OR (`exMessage` = :Original_exMessage)) AND ((:IsNull"& _ 
                "_pageOrform = 1 AND `pageOrform` IS NULL) OR (`pageOrform` = :Original_pageOrfor"& _ 
                "m)) AND ((:IsNull_targetSite = 1 AND `targetSite` IS NULL) OR (`targetSite` = :O"& _ 
                "riginal_targetSite)) AND ((:IsNull_stackTrace = 1 AND `stackTrace` IS NULL) OR ("& _ 
                "`stackTrace` = :Original_stackTrace)))"
            Me._adapter.UpdateCommand.CommandType = Global.System.Data.CommandType.Text
            param = New Devart.Data.MySql.MySqlParameter()
            param.ParameterName = "logDateTime"
            param.DbType = Global.System.Data.DbType.DateTime
            param.MySqlType = Devart.Data.MySql.MySqlType.DateTime
            param.IsNullable = true
            param.SourceColumn = "logDateTime"
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Devart.Data.MySql.MySqlParameter()
            param.ParameterName = "exSource"
            param.MySqlType = Devart.Data.MySql.MySqlType.Text
            param.IsNullable = true
            param.SourceColumn = "exSource"
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Devart.Data.MySql.MySqlParameter()
            param.ParameterName = "exMessage"
            param.MySqlType = Devart.Data.MySql.MySqlType.Text
            param.IsNullable = true
            param.SourceColumn = "exMessage"
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Devart.Data.MySql.MySqlParameter()
            param.ParameterName = "pageOrform"
            param.MySqlType = Devart.Data.MySql.MySqlType.Text
            param.IsNullable = true
            param.SourceColumn = "pageOrform"
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Devart.Data.MySql.MySqlParameter()
            param.ParameterName = "targetSite"
            param.MySqlType = Devart.Data.MySql.MySqlType.Text
            param.IsNullable = true
            param.SourceColumn = "targetSite"
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Devart.Data.MySql.MySqlParameter()
            param.ParameterName = "stackTrace"
            param.MySqlType = Devart.Data.MySql.MySqlType.Text
            param.IsNullable = true
            param.SourceColumn = "stackTrace"
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Devart.Data.MySql.MySqlParameter()
            param.ParameterName = "Original_eventID"
            param.DbType = Global.System.Data.DbType.Int32
            param.MySqlType = Devart.Data.MySql.MySqlType.Int
            param.IsNullable = true
            param.SourceColumn = "eventID"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Devart.Data.MySql.MySqlParameter()
            param.ParameterName = "Original_logDateTime"
            param.DbType = Global.System.Data.DbType.DateTime
            param.MySqlType = Devart.Data.MySql.MySqlType.DateTime
            param.IsNullable = true
            param.SourceColumn = "logDateTime"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Devart.Data.MySql.MySqlParameter()
            param.ParameterName = "IsNull_exSource"
            param.DbType = Global.System.Data.DbType.Int32
            param.MySqlType = Devart.Data.MySql.MySqlType.Int
            param.IsNullable = true
            param.SourceColumn = "exSource"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            param.SourceColumnNullMapping = true
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Devart.Data.MySql.MySqlParameter()
            param.ParameterName = "Original_exSource"
            param.MySqlType = Devart.Data.MySql.MySqlType.Text
            param.IsNullable = true
            param.SourceColumn = "exSource"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Devart.Data.MySql.MySqlParameter()
            param.ParameterName = "IsNull_exMessage"
            param.DbType = Global.System.Data.DbType.Int32
            param.MySqlType = Devart.Data.MySql.MySqlType.Int
            param.IsNullable = true
            param.SourceColumn = "exMessage"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            param.SourceColumnNullMapping = true
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Devart.Data.MySql.MySqlParameter()
            param.ParameterName = "Original_exMessage"
            param.MySqlType = Devart.Data.MySql.MySqlType.Text
            param.IsNullable = true
            param.SourceColumn = "exMessage"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Devart.Data.MySql.MySqlParameter()
            param.ParameterName = "IsNull_pageOrform"
            param.DbType = Global.System.Data.DbType.Int32
            param.MySqlType = Devart.Data.MySql.MySqlType.Int
            param.IsNullable = true
            param.SourceColumn = "pageOrform"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            param.SourceColumnNullMapping = true
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Devart.Data.MySql.MySqlParameter()
            param.ParameterName = "Original_pageOrform"
            param.MySqlType = Devart.Data.MySql.MySqlType.Text
            param.IsNullable = true
            param.SourceColumn = "pageOrform"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Devart.Data.MySql.MySqlParameter()
            param.ParameterName = "IsNull_targetSite"
            param.DbType = Global.System.Data.DbType.Int32
            param.MySqlType = Devart.Data.MySql.MySqlType.Int
            param.IsNullable = true
            param.SourceColumn = "targetSite"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            param.SourceColumnNullMapping = true
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Devart.Data.MySql.MySqlParameter()
            param.ParameterName = "Original_targetSite"
            param.MySqlType = Devart.Data.MySql.MySqlType.Text
            param.IsNullable = true
            param.SourceColumn = "targetSite"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Devart.Data.MySql.MySqlParameter()
            param.ParameterName = "IsNull_stackTrace"
            param.DbType = Global.System.Data.DbType.Int32
            param.MySqlType = Devart.Data.MySql.MySqlType.Int
            param.IsNullable = true
            param.SourceColumn = "stackTrace"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            param.SourceColumnNullMapping = true
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Devart.Data.MySql.MySqlParameter()
            param.ParameterName = "Original_stackTrace"
            param.MySqlType = Devart.Data.MySql.MySqlType.Text
            param.IsNullable = true
            param.SourceColumn = "stackTrace"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            Me._adapter.UpdateCommand.Parameters.Add(param)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Private Sub InitConnection()
            Me._connection = New Devart.Data.MySql.MySqlConnection()
            Me._connection.ConnectionString = My.MySettings.Default.ExceptionsConnectionString
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Private Sub InitCommandCollection()
            Me._commandCollection = New Devart.Data.MySql.MySqlCommand(4) {}
            Me._commandCollection(0) = New Devart.Data.MySql.MySqlCommand()
            Me._commandCollection(0).Connection = Me.Connection
            Me._commandCollection(0).CommandText = "SELECT eventID, logDateTime, exSource, exMessage, pageOrform, targetSite, stackTr"& _ 
                "ace "&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"FROM ops_update.tblexceptions"
            Me._commandCollection(0).CommandType = Global.System.Data.CommandType.Text
            Me._commandCollection(1) = New Devart.Data.MySql.MySqlCommand()
            Me._commandCollection(1).Connection = Me.Connection
            Me._commandCollection(1).CommandText = "ops_update.DeleteAllExceptions"
            Me._commandCollection(1).CommandType = Global.System.Data.CommandType.StoredProcedure
            Me._commandCollection(2) = New Devart.Data.MySql.MySqlCommand()
            Me._commandCollection(2).Connection = Me.Connection
            Me._commandCollection(2).CommandText = "ops_update.GetExceptionsByDate"
            Me._commandCollection(2).CommandType = Global.System.Data.CommandType.StoredProcedure
            Dim param As Devart.Data.MySql.MySqlParameter = New Devart.Data.MySql.MySqlParameter()
            param.ParameterName = "searchdate"
            param.DbType = Global.System.Data.DbType.Date
            param.MySqlType = Devart.Data.MySql.MySqlType.Date
            param.Size = 2147483647
            param.IsNullable = true
            param.SourceColumn = Nothing
            Me._commandCollection(2).Parameters.Add(param)
            Me._commandCollection(3) = New Devart.Data.MySql.MySqlCommand()
            Me._commandCollection(3).Connection = Me.Connection
            Me._commandCollection(3).CommandText = "SELECT  *"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"FROM     tblexceptions"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
                "where eventID = @myID"
            Me._commandCollection(3).CommandType = Global.System.Data.CommandType.Text
            param = New Devart.Data.MySql.MySqlParameter()
            param.ParameterName = "@myID"
            param.DbType = Global.System.Data.DbType.Int32
            param.MySqlType = Devart.Data.MySql.MySqlType.Int
            param.IsNullable = true
            param.SourceColumn = "eventID"
            Me._commandCollection(3).Parameters.Add(param)
            Me._commandCollection(4) = New Devart.Data.MySql.MySqlCommand()
            Me._commandCollection(4).Connection = Me.Connection
            Me._commandCollection(4).CommandText = "ops_update.InsertException"
            Me._commandCollection(4).CommandType = Global.System.Data.CommandType.StoredProcedure
            param = New Devart.Data.MySql.MySqlParameter()
            param.ParameterName = "p_exmessage"
            param.MySqlType = Devart.Data.MySql.MySqlType.Text
            param.Size = 2147483647
            param.IsNullable = true
            param.SourceColumn = Nothing
            Me._commandCollection(4).Parameters.Add(param)
            param = New Devart.Data.MySql.MySqlParameter()
            param.ParameterName = "p_exsource"
            param.MySqlType = Devart.Data.MySql.MySqlType.Text
            param.Size = 2147483647
            param.IsNullable = true
            param.SourceColumn = Nothing
            Me._commandCollection(4).Parameters.Add(param)
            param = New Devart.Data.MySql.MySqlParameter()
            param.ParameterName = "p_logdatetime"
            param.DbType = Global.System.Data.DbType.DateTime
            param.MySqlType = Devart.Data.MySql.MySqlType.DateTime
            param.Size = 2147483647
            param.IsNullable = true
            param.SourceColumn = Nothing
            Me._commandCollection(4).Parameters.Add(param)
            param = New Devart.Data.MySql.MySqlParameter()
            param.ParameterName = "p_pageorform"
            param.MySqlType = Devart.Data.MySql.MySqlType.Text
            param.Size = 2147483647
            param.IsNullable = true
            param.SourceColumn = Nothing
            Me._commandCollection(4).Parameters.Add(param)
            param = New Devart.Data.MySql.MySqlParameter()
            param.ParameterName = "p_stacktrace"
            param.MySqlType = Devart.Data.MySql.MySqlType.Text
            param.Size = 2147483647
            param.IsNullable = true
            param.SourceColumn = Nothing
            Me._commandCollection(4).Parameters.Add(param)
            param = New Devart.Data.MySql.MySqlParameter()
            param.ParameterName = "p_targetsite"
            param.MySqlType = Devart.Data.MySql.MySqlType.Text
            param.Size = 2147483647
            param.IsNullable = true
            param.SourceColumn = Nothing
            Me._commandCollection(4).Parameters.Add(param)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
         Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter"),  _
         Global.System.ComponentModel.DataObjectMethodAttribute(Global.System.ComponentModel.DataObjectMethodType.Fill, true)>  _
        Public Overloads Overridable Function Fill(ByVal dataTable As ExceptionDataSet.tblexceptionsDataTable) As Integer
            Me.Adapter.SelectCommand = Me.CommandCollection(0)
            If (Me.ClearBeforeFill = true) Then
                dataTable.Clear
            End If
            Dim returnValue As Integer = Me.Adapter.Fill(dataTable)
            Return returnValue
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
         Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter"),  _
         Global.System.ComponentModel.DataObjectMethodAttribute(Global.System.ComponentModel.DataObjectMethodType.[Select], true)>  _
        Public Overloads Overridable Function GetAllExceptions() As ExceptionDataSet.tblexceptionsDataTable
            Me.Adapter.SelectCommand = Me.CommandCollection(0)
            Dim dataTable As ExceptionDataSet.tblexceptionsDataTable = New ExceptionDataSet.tblexceptionsDataTable()
            Me.Adapter.Fill(dataTable)
            Return dataTable
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
         Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter"),  _
         Global.System.ComponentModel.DataObjectMethodAttribute(Global.System.ComponentModel.DataObjectMethodType.Fill, false)>  _
        Public Overloads Overridable Function FillBy(ByVal dataTable As ExceptionDataSet.tblexceptionsDataTable, ByVal searchdate As Global.System.Nullable(Of Date)) As Integer
            Me.Adapter.SelectCommand = Me.CommandCollection(2)
            If (searchdate.HasValue = true) Then
                CType(Me.Adapter.SelectCommand.Parameters(0),Devart.Common.DbParameterBase).Value = CType(searchdate.Value,Date)
            Else
                CType(Me.Adapter.SelectCommand.Parameters(0),Devart.Common.DbParameterBase).Value = Global.System.DBNull.Value
            End If
            If (Me.ClearBeforeFill = true) Then
                dataTable.Clear
            End If
            Dim returnValue As Integer = Me.Adapter.Fill(dataTable)
            Return returnValue
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
         Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter"),  _
         Global.System.ComponentModel.DataObjectMethodAttribute(Global.System.ComponentModel.DataObjectMethodType.[Select], false)>  _
        Public Overloads Overridable Function GetExceptionsByDate(ByVal searchdate As Global.System.Nullable(Of Date)) As ExceptionDataSet.tblexceptionsDataTable
            Me.Adapter.SelectCommand = Me.CommandCollection(2)
            If (searchdate.HasValue = true) Then
                CType(Me.Adapter.SelectCommand.Parameters(0),Devart.Common.DbParameterBase).Value = CType(searchdate.Value,Date)
            Else
                CType(Me.Adapter.SelectCommand.Parameters(0),Devart.Common.DbParameterBase).Value = Global.System.DBNull.Value
            End If
            Dim dataTable As ExceptionDataSet.tblexceptionsDataTable = New ExceptionDataSet.tblexceptionsDataTable()
            Me.Adapter.Fill(dataTable)
            Return dataTable
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
         Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter"),  _
         Global.System.ComponentModel.DataObjectMethodAttribute(Global.System.ComponentModel.DataObjectMethodType.Fill, false)>  _
        Public Overloads Overridable Function FillBy1(ByVal dataTable As ExceptionDataSet.tblexceptionsDataTable, ByVal __myID As Integer) As Integer
            Me.Adapter.SelectCommand = Me.CommandCollection(3)
            CType(Me.Adapter.SelectCommand.Parameters(0),Devart.Common.DbParameterBase).Value = CType(__myID,Integer)
            If (Me.ClearBeforeFill = true) Then
                dataTable.Clear
            End If
            Dim returnValue As Integer = Me.Adapter.Fill(dataTable)
            Return returnValue
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
         Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter"),  _
         Global.System.ComponentModel.DataObjectMethodAttribute(Global.System.ComponentModel.DataObjectMethodType.[Select], false)>  _
        Public Overloads Overridable Function GetDataByTEST(ByVal __myID As Integer) As ExceptionDataSet.tblexceptionsDataTable
            Me.Adapter.SelectCommand = Me.CommandCollection(3)
            CType(Me.Adapter.SelectCommand.Parameters(0),Devart.Common.DbParameterBase).Value = CType(__myID,Integer)
            Dim dataTable As ExceptionDataSet.tblexceptionsDataTable = New ExceptionDataSet.tblexceptionsDataTable()
            Me.Adapter.Fill(dataTable)
            Return dataTable
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
         Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter")>  _
        Public Overloads Overridable Function Update(ByVal dataTable As ExceptionDataSet.tblexceptionsDataTable) As Integer
            Return Me.Adapter.Update(dataTable)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
         Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter")>  _
        Public Overloads Overridable Function Update(ByVal dataSet As ExceptionDataSet) As Integer
            Return Me.Adapter.Update(dataSet, "tblexceptions")
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
         Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter")>  _
        Public Overloads Overridable Function Update(ByVal dataRow As Global.System.Data.DataRow) As Integer
            Return Me.Adapter.Update(New Global.System.Data.DataRow() {dataRow})
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
         Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter")>  _
        Public Overloads Overridable Function Update(ByVal dataRows() As Global.System.Data.DataRow) As Integer
            Return Me.Adapter.Update(dataRows)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
         Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter"),  _
         Global.System.ComponentModel.DataObjectMethodAttribute(Global.System.ComponentModel.DataObjectMethodType.Delete, true)>  _
        Public Overloads Overridable Function Delete(ByVal Original_eventID As Integer, ByVal Original_logDateTime As Date, ByVal Original_exSource As String, ByVal Original_exMessage As String, ByVal Original_pageOrform As String, ByVal Original_targetSite As String, ByVal Original_stackTrace As String) As Integer
            CType(Me.Adapter.DeleteCommand.Parameters(0),Devart.Common.DbParameterBase).Value = CType(Original_eventID,Integer)
            CType(Me.Adapter.DeleteCommand.Parameters(1),Devart.Common.DbParameterBase).Value = CType(Original_logDateTime,Date)
            If (Original_exSource Is Nothing) Then
                CType(Me.Adapter.DeleteCommand.Parameters(2),Devart.Common.DbParameterBase).Value = CType(1,Object)
                CType(Me.Adapter.DeleteCommand.Parameters(3),Devart.Common.DbParameterBase).Value = Global.System.DBNull.Value
            Else
                CType(Me.Adapter.DeleteCommand.Parameters(2),Devart.Common.DbParameterBase).Value = CType(0,Object)
                CType(Me.Adapter.DeleteCommand.Parameters(3),Devart.Common.DbParameterBase).Value = CType(Original_exSource,String)
            End If
            If (Original_exMessage Is Nothing) Then
                CType(Me.Adapter.DeleteCommand.Parameters(4),Devart.Common.DbParameterBase).Value = CType(1,Object)
                CType(Me.Adapter.DeleteCommand.Parameters(5),Devart.Common.DbParameterBase).Value = Global.System.DBNull.Value
            Else
                CType(Me.Adapter.DeleteCommand.Parameters(4),Devart.Common.DbParameterBase).Value = CType(0,Object)
                CType(Me.Adapter.DeleteCommand.Parameters(5),Devart.Common.DbParameterBase).Value = CType(Original_exMessage,String)
            End If
            If (Original_pageOrform Is Nothing) Then
                CType(Me.Adapter.DeleteCommand.Parameters(6),Devart.Common.DbParameterBase).Value = CType(1,Object)
                CType(Me.Adapter.DeleteCommand.Parameters(7),Devart.Common.DbParameterBase).Value = Global.System.DBNull.Value
            Else
                CType(Me.Adapter.DeleteCommand.Parameters(6),Devart.Common.DbParameterBase).Value = CType(0,Object)
                CType(Me.Adapter.DeleteCommand.Parameters(7),Devart.Common.DbParameterBase).Value = CType(Original_pageOrform,String)
            End If
            If (Original_targetSite Is Nothing) Then
                CType(Me.Adapter.DeleteCommand.Parameters(8),Devart.Common.DbParameterBase).Value = CType(1,Object)
                CType(Me.Adapter.DeleteCommand.Parameters(9),Devart.Common.DbParameterBase).Value = Global.System.DBNull.Value
            Else
                CType(Me.Adapter.DeleteCommand.Parameters(8),Devart.Common.DbParameterBase).Value = CType(0,Object)
                CType(Me.Adapter.DeleteCommand.Parameters(9),Devart.Common.DbParameterBase).Value = CType(Original_targetSite,String)
            End If
            If (Original_stackTrace Is Nothing) Then
                CType(Me.Adapter.DeleteCommand.Parameters(10),Devart.Common.DbParameterBase).Value = CType(1,Object)
                CType(Me.Adapter.DeleteCommand.Parameters(11),Devart.Common.DbParameterBase).Value = Global.System.DBNull.Value
            Else
                CType(Me.Adapter.DeleteCommand.Parameters(10),Devart.Common.DbParameterBase).Value = CType(0,Object)
                CType(Me.Adapter.DeleteCommand.Parameters(11),Devart.Common.DbParameterBase).Value = CType(Original_stackTrace,String)
            End If
            Dim previousConnectionState As Global.System.Data.ConnectionState = Me.Adapter.DeleteCommand.Connection.State
            If ((Me.Adapter.DeleteCommand.Connection.State And Global.System.Data.ConnectionState.Open)  _
                        <> Global.System.Data.ConnectionState.Open) Then
                Me.Adapter.DeleteCommand.Connection.Open
            End If
            Try 
                Dim returnValue As Integer = CType(Me.Adapter.DeleteCommand,Devart.Common.DbCommandBase).ExecuteNonQuery
                Return returnValue
            Finally
                If (previousConnectionState = Global.System.Data.ConnectionState.Closed) Then
                    Me.Adapter.DeleteCommand.Connection.Close
                End If
            End Try
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
         Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter"),  _
         Global.System.ComponentModel.DataObjectMethodAttribute(Global.System.ComponentModel.DataObjectMethodType.Insert, true)>  _
        Public Overloads Overridable Function Insert(ByVal logDateTime As Date, ByVal exSource As String, ByVal exMessage As String, ByVal pageOrform As String, ByVal targetSite As String, ByVal stackTrace As String) As Integer
            CType(Me.Adapter.InsertCommand.Parameters(0),Devart.Common.DbParameterBase).Value = CType(logDateTime,Date)
            If (exSource Is Nothing) Then
                CType(Me.Adapter.InsertCommand.Parameters(1),Devart.Common.DbParameterBase).Value = Global.System.DBNull.Value
            Else
                CType(Me.Adapter.InsertCommand.Parameters(1),Devart.Common.DbParameterBase).Value = CType(exSource,String)
            End If
            If (exMessage Is Nothing) Then
                CType(Me.Adapter.InsertCommand.Parameters(2),Devart.Common.DbParameterBase).Value = Global.System.DBNull.Value
            Else
                CType(Me.Adapter.InsertCommand.Parameters(2),Devart.Common.DbParameterBase).Value = CType(exMessage,String)
            End If
            If (pageOrform Is Nothing) Then
                CType(Me.Adapter.InsertCommand.Parameters(3),Devart.Common.DbParameterBase).Value = Global.System.DBNull.Value
            Else
                CType(Me.Adapter.InsertCommand.Parameters(3),Devart.Common.DbParameterBase).Value = CType(pageOrform,String)
            End If
            If (targetSite Is Nothing) Then
                CType(Me.Adapter.InsertCommand.Parameters(4),Devart.Common.DbParameterBase).Value = Global.System.DBNull.Value
            Else
                CType(Me.Adapter.InsertCommand.Parameters(4),Devart.Common.DbParameterBase).Value = CType(targetSite,String)
            End If
            If (stackTrace Is Nothing) Then
                CType(Me.Adapter.InsertCommand.Parameters(5),Devart.Common.DbParameterBase).Value = Global.System.DBNull.Value
            Else
                CType(Me.Adapter.InsertCommand.Parameters(5),Devart.Common.DbParameterBase).Value = CType(stackTrace,String)
            End If
            Dim previousConnectionState As Global.System.Data.ConnectionState = Me.Adapter.InsertCommand.Connection.State
            If ((Me.Adapter.InsertCommand.Connection.State And Global.System.Data.ConnectionState.Open)  _
                        <> Global.System.Data.ConnectionState.Open) Then
                Me.Adapter.InsertCommand.Connection.Open
            End If
            Try 
                Dim returnValue As Integer = CType(Me.Adapter.InsertCommand,Devart.Common.DbCommandBase).ExecuteNonQuery
                Return returnValue
            Finally
                If (previousConnectionState = Global.System.Data.ConnectionState.Closed) Then
                    Me.Adapter.InsertCommand.Connection.Close
                End If
            End Try
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
         Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter"),  _
         Global.System.ComponentModel.DataObjectMethodAttribute(Global.System.ComponentModel.DataObjectMethodType.Update, true)>  _
        Public Overloads Overridable Function Update(ByVal logDateTime As Date, ByVal exSource As String, ByVal exMessage As String, ByVal pageOrform As String, ByVal targetSite As String, ByVal stackTrace As String, ByVal Original_eventID As Integer, ByVal Original_logDateTime As Date, ByVal Original_exSource As String, ByVal Original_exMessage As String, ByVal Original_pageOrform As String, ByVal Original_targetSite As String, ByVal Original_stackTrace As String) As Integer
            CType(Me.Adapter.UpdateCommand.Parameters(0),Devart.Common.DbParameterBase).Value = CType(logDateTime,Date)
            If (exSource Is Nothing) Then
                CType(Me.Adapter.UpdateCommand.Parameters(1),Devart.Common.DbParameterBase).Value = Global.System.DBNull.Value
            Else
                CType(Me.Adapter.UpdateCommand.Parameters(1),Devart.Common.DbParameterBase).Value = CType(exSource,String)
            End If
            If (exMessage Is Nothing) Then
                CType(Me.Adapter.UpdateCommand.Parameters(2),Devart.Common.DbParameterBase).Value = Global.System.DBNull.Value
            Else
                CType(Me.Adapter.UpdateCommand.Parameters(2),Devart.Common.DbParameterBase).Value = CType(exMessage,String)
            End If
            If (pageOrform Is Nothing) Then
                CType(Me.Adapter.UpdateCommand.Parameters(3),Devart.Common.DbParameterBase).Value = Global.System.DBNull.Value
            Else
                CType(Me.Adapter.UpdateCommand.Parameters(3),Devart.Common.DbParameterBase).Value = CType(pageOrform,String)
            End If
            If (targetSite Is Nothing) Then
                CType(Me.Adapter.UpdateCommand.Parameters(4),Devart.Common.DbParameterBase).Value = Global.System.DBNull.Value
            Else
                CType(Me.Adapter.UpdateCommand.Parameters(4),Devart.Common.DbParameterBase).Value = CType(targetSite,String)
            End If
            If (stackTrace Is Nothing) Then
                CType(Me.Adapter.UpdateCommand.Parameters(5),Devart.Common.DbParameterBase).Value = Global.System.DBNull.Value
            Else
                CType(Me.Adapter.UpdateCommand.Parameters(5),Devart.Common.DbParameterBase).Value = CType(stackTrace,String)
            End If
            CType(Me.Adapter.UpdateCommand.Parameters(6),Devart.Common.DbParameterBase).Value = CType(Original_eventID,Integer)
            CType(Me.Adapter.UpdateCommand.Parameters(7),Devart.Common.DbParameterBase).Value = CType(Original_logDateTime,Date)
            If (Original_exSource Is Nothing) Then
                CType(Me.Adapter.UpdateCommand.Parameters(8),Devart.Common.DbParameterBase).Value = CType(1,Object)
                CType(Me.Adapter.UpdateCommand.Parameters(9),Devart.Common.DbParameterBase).Value = Global.System.DBNull.Value
            Else
                CType(Me.Adapter.UpdateCommand.Parameters(8),Devart.Common.DbParameterBase).Value = CType(0,Object)
                CType(Me.Adapter.UpdateCommand.Parameters(9),Devart.Common.DbParameterBase).Value = CType(Original_exSource,String)
            End If
            If (Original_exMessage Is Nothing) Then
                CType(Me.Adapter.UpdateCommand.Parameters(10),Devart.Common.DbParameterBase).Value = CType(1,Object)
                CType(Me.Adapter.UpdateCommand.Parameters(11),Devart.Common.DbParameterBase).Value = Global.System.DBNull.Value
            Else
                CType(Me.Adapter.UpdateCommand.Parameters(10),Devart.Common.DbParameterBase).Value = CType(0,Object)
                CType(Me.Adapter.UpdateCommand.Parameters(11),Devart.Common.DbParameterBase).Value = CType(Original_exMessage,String)
            End If
            If (Original_pageOrform Is Nothing) Then
                CType(Me.Adapter.UpdateCommand.Parameters(12),Devart.Common.DbParameterBase).Value = CType(1,Object)
                CType(Me.Adapter.UpdateCommand.Parameters(13),Devart.Common.DbParameterBase).Value = Global.System.DBNull.Value
            Else
                CType(Me.Adapter.UpdateCommand.Parameters(12),Devart.Common.DbParameterBase).Value = CType(0,Object)
                CType(Me.Adapter.UpdateCommand.Parameters(13),Devart.Common.DbParameterBase).Value = CType(Original_pageOrform,String)
            End If
            If (Original_targetSite Is Nothing) Then
                CType(Me.Adapter.UpdateCommand.Parameters(14),Devart.Common.DbParameterBase).Value = CType(1,Object)
                CType(Me.Adapter.UpdateCommand.Parameters(15),Devart.Common.DbParameterBase).Value = Global.System.DBNull.Value
            Else
                CType(Me.Adapter.UpdateCommand.Parameters(14),Devart.Common.DbParameterBase).Value = CType(0,Object)
                CType(Me.Adapter.UpdateCommand.Parameters(15),Devart.Common.DbParameterBase).Value = CType(Original_targetSite,String)
            End If
            If (Original_stackTrace Is Nothing) Then
                CType(Me.Adapter.UpdateCommand.Parameters(16),Devart.Common.DbParameterBase).Value = CType(1,Object)
                CType(Me.Adapter.UpdateCommand.Parameters(17),Devart.Common.DbParameterBase).Value = Global.System.DBNull.Value
            Else
                CType(Me.Adapter.UpdateCommand.Parameters(16),Devart.Common.DbParameterBase).Value = CType(0,Object)
                CType(Me.Adapter.UpdateCommand.Parameters(17),Devart.Common.DbParameterBase).Value = CType(Original_stackTrace,String)
            End If
            Dim previousConnectionState As Global.System.Data.ConnectionState = Me.Adapter.UpdateCommand.Connection.State
            If ((Me.Adapter.UpdateCommand.Connection.State And Global.System.Data.ConnectionState.Open)  _
                        <> Global.System.Data.ConnectionState.Open) Then
                Me.Adapter.UpdateCommand.Connection.Open
            End If
            Try 
                Dim returnValue As Integer = CType(Me.Adapter.UpdateCommand,Devart.Common.DbCommandBase).ExecuteNonQuery
                Return returnValue
            Finally
                If (previousConnectionState = Global.System.Data.ConnectionState.Closed) Then
                    Me.Adapter.UpdateCommand.Connection.Close
                End If
            End Try
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
         Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter")>  _
        Public Overloads Overridable Function DeleteAllExceptions() As Object
            Dim command As Devart.Data.MySql.MySqlCommand = Me.CommandCollection(1)
            Dim previousConnectionState As Global.System.Data.ConnectionState = command.Connection.State
            If ((command.Connection.State And Global.System.Data.ConnectionState.Open)  _
                        <> Global.System.Data.ConnectionState.Open) Then
                command.Connection.Open
            End If
            Dim returnValue As Object
            Try 
                returnValue = CType(command,Devart.Common.DbCommandBase).ExecuteScalar
            Finally
                If (previousConnectionState = Global.System.Data.ConnectionState.Closed) Then
                    command.Connection.Close
                End If
            End Try
            If ((returnValue Is Nothing)  _
                        OrElse (returnValue.GetType Is GetType(Global.System.DBNull))) Then
                Return Nothing
            Else
                Return CType(returnValue,Object)
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
         Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter")>  _
        Public Overloads Overridable Function InsertException(ByVal p_exmessage As String, ByVal p_exsource As String, ByVal p_logdatetime As Global.System.Nullable(Of Date), ByVal p_pageorform As String, ByVal p_stacktrace As String, ByVal p_targetsite As String) As Object
            Dim command As Devart.Data.MySql.MySqlCommand = Me.CommandCollection(4)
            If (p_exmessage Is Nothing) Then
                CType(command.Parameters(0),Devart.Common.DbParameterBase).Value =  _
                    Global.System.DBNull.Value
            Else
                CType(command.Parameters(0),Devart.Common.DbParameterBase).Value = CType(p_exmessage,String)
            End If
            If (p_exsource Is Nothing) Then
                CType(command.Parameters(1),Devart.Common.DbParameterBase).Value =  _
                    Global.System.DBNull.Value
            Else
                CType(command.Parameters(1),Devart.Common.DbParameterBase).Value = CType(p_exsource,String)
            End If
            If (p_logdatetime.HasValue = true) Then
                CType(command.Parameters(2),Devart.Common.DbParameterBase).Value = CType(p_logdatetime.Value,Date)
            Else
                CType(command.Parameters(2),Devart.Common.DbParameterBase).Value = Global.System.DBNull.Value
            End If
            If (p_pageorform Is Nothing) Then
                CType(command.Parameters(3),Devart.Common.DbParameterBase).Value =  _
                    Global.System.DBNull.Value
            Else
                CType(command.Parameters(3),Devart.Common.DbParameterBase).Value = CType(p_pageorform,String)
            End If
            If (p_stacktrace Is Nothing) Then
                CType(command.Parameters(4),Devart.Common.DbParameterBase).Value =  _
                    Global.System.DBNull.Value
            Else
                CType(command.Parameters(4),Devart.Common.DbParameterBase).Value = CType(p_stacktrace,String)
            End If
            If (p_targetsite Is Nothing) Then
                CType(command.Parameters(5),Devart.Common.DbParameterBase).Value =  _
                    Global.System.DBNull.Value
            Else
                CType(command.Parameters(5),Devart.Common.DbParameterBase).Value = CType(p_targetsite,String)
            End If
            Dim previousConnectionState As Global.System.Data.ConnectionState = command.Connection.State
            If ((command.Connection.State And Global.System.Data.ConnectionState.Open)  _
                        <> Global.System.Data.ConnectionState.Open) Then
                command.Connection.Open
            End If
            Dim returnValue As Object
            Try 
                returnValue = CType(command,Devart.Common.DbCommandBase).ExecuteScalar
            Finally
                If (previousConnectionState = Global.System.Data.ConnectionState.Closed) Then
                    command.Connection.Close
                End If
            End Try
            If ((returnValue Is Nothing)  _
                        OrElse (returnValue.GetType Is GetType(Global.System.DBNull))) Then
                Return Nothing
            Else
                Return CType(returnValue,Object)
            End If
        End Function
    End Class
    
End Namespace
