Namespace VeldaRaDataSetTableAdapters
    
    '''<summary>
    '''Represents the connection and commands used to retrieve and save data.
    '''</summary>
    <Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
     Global.System.ComponentModel.ToolboxItem(true),  _
     Global.System.ComponentModel.DataObjectAttribute(true),  _
     Global.System.ComponentModel.DesignerAttribute("Microsoft.VSDesigner.DataSource.Design.TableAdapterDesigner, Microsoft.VSDesigner"& _ 
        ", Version=10.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"),  _
     Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter")>  _
    Public Class PlaylistDetailsTableAdapter
        Inherits Global.System.ComponentModel.Component
        
        Private WithEvents _adapter As Global.VistaDB.Provider.VistaDBDataAdapter
        
        Private _connection As Global.VistaDB.Provider.VistaDBConnection
        
        Private _transaction As Global.VistaDB.Provider.VistaDBTransaction
        
        Private _commandCollection() As Global.VistaDB.Provider.VistaDBCommand
        
        Private _clearBeforeFill As Boolean
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
        Public Sub New()
            MyBase.New
            Me.ClearBeforeFill = true
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
        Protected Friend ReadOnly Property Adapter() As Global.VistaDB.Provider.VistaDBDataAdapter
            Get
                If (Me._adapter Is Nothing) Then
                    Me.InitAdapter
                End If
                Return Me._adapter
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
        Friend Property Connection() As Global.VistaDB.Provider.VistaDBConnection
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
                        CType(Me.CommandCollection(i),Global.VistaDB.Provider.VistaDBCommand).Connection = value
                    End If
                    i = (i + 1)
                Loop
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
        Friend Property Transaction() As Global.VistaDB.Provider.VistaDBTransaction
            Get
                Return Me._transaction
            End Get
            Set
                Me._transaction = value
                Dim i As Integer = 0
                Do While (i < Me.CommandCollection.Length)
                    Me.CommandCollection(i).Transaction = Me._transaction
                    i = (i + 1)
                Loop
                If ((Not (Me.Adapter) Is Nothing)  _
                            AndAlso (Not (Me.Adapter.DeleteCommand) Is Nothing)) Then
                    Me.Adapter.DeleteCommand.Transaction = Me._transaction
                End If
                If ((Not (Me.Adapter) Is Nothing)  _
                            AndAlso (Not (Me.Adapter.InsertCommand) Is Nothing)) Then
                    Me.Adapter.InsertCommand.Transaction = Me._transaction
                End If
                If ((Not (Me.Adapter) Is Nothing)  _
                            AndAlso (Not (Me.Adapter.UpdateCommand) Is Nothing)) Then
                    Me.Adapter.UpdateCommand.Transaction = Me._transaction
                End If
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
        Protected ReadOnly Property CommandCollection() As Global.VistaDB.Provider.VistaDBCommand()
            Get
                If (Me._commandCollection Is Nothing) Then
                    Me.InitCommandCollection
                End If
                Return Me._commandCollection
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
        Public Property ClearBeforeFill() As Boolean
            Get
                Return Me._clearBeforeFill
            End Get
            Set
                Me._clearBeforeFill = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
        Private Sub InitAdapter()
            Me._adapter = New Global.VistaDB.Provider.VistaDBDataAdapter()
            Dim tableMapping As Global.System.Data.Common.DataTableMapping = New Global.System.Data.Common.DataTableMapping()
            tableMapping.SourceTable = "Table"
            tableMapping.DataSetTable = "PlaylistDetails"
            tableMapping.ColumnMappings.Add("PLID", "PLID")
            tableMapping.ColumnMappings.Add("SongID", "SongID")
            tableMapping.ColumnMappings.Add("SongKey", "SongKey")
            tableMapping.ColumnMappings.Add("UseImage", "UseImage")
            tableMapping.ColumnMappings.Add("Notes", "Notes")
            tableMapping.ColumnMappings.Add("FSize", "FSize")
            tableMapping.ColumnMappings.Add("ImgtoPage", "ImgtoPage")
            tableMapping.ColumnMappings.Add("CreateDate", "CreateDate")
            tableMapping.ColumnMappings.Add("LyricsFile", "LyricsFile")
            tableMapping.ColumnMappings.Add("DefaultDisplay", "DefaultDisplay")
            tableMapping.ColumnMappings.Add("SongType", "SongType")
            tableMapping.ColumnMappings.Add("Background", "Background")
            tableMapping.ColumnMappings.Add("posn", "posn")
            tableMapping.ColumnMappings.Add("PowerPointPath", "PowerPointPath")
            tableMapping.ColumnMappings.Add("SongFile", "SongFile")
            tableMapping.ColumnMappings.Add("keyFlat", "keyFlat")
            tableMapping.ColumnMappings.Add("Title", "Title")
            tableMapping.ColumnMappings.Add("TransVal", "TransVal")
            tableMapping.ColumnMappings.Add("CapoKey", "CapoKey")
            tableMapping.ColumnMappings.Add("DisplayCapo", "DisplayCapo")
            Me._adapter.TableMappings.Add(tableMapping)
            Me._adapter.DeleteCommand = New Global.VistaDB.Provider.VistaDBCommand()
            Me._adapter.DeleteCommand.Connection = Me.Connection
            Me._adapter.DeleteCommand.CommandText = "DELETE FROM [PlaylistDetails] WHERE (([PLID] = @Original_PLID) AND ([SongID] = @"& _ 
                "Original_SongID) AND ((@IsNull_SongKey = 1 AND [SongKey] IS NULL) OR ([SongKey]"& _ 
                " = @Original_SongKey)) AND ([UseImage] = @Original_UseImage) AND ((@IsNull_Notes"& _ 
                " = 1 AND [Notes] IS NULL) OR ([Notes] = @Original_Notes)) AND ((@IsNull_FSize = "& _ 
                "1 AND [FSize] IS NULL) OR ([FSize] = @Original_FSize)) AND ((@IsNull_ImgtoPage ="& _ 
                " 1 AND [ImgtoPage] IS NULL) OR ([ImgtoPage] = @Original_ImgtoPage)) AND ((@IsNul"& _ 
                "l_CreateDate = 1 AND [CreateDate] IS NULL) OR ([CreateDate] = @Original_CreateDa"& _ 
                "te)) AND ((@IsNull_DefaultDisplay = 1 AND [DefaultDisplay] IS NULL) OR ([Default"& _ 
                "Display] = @Original_DefaultDisplay)) AND ([SongType] = @Original_SongType) AND "& _ 
                "((@IsNull_Background = 1 AND [Background] IS NULL) OR ([Background] = @Original_"& _ 
                "Background)) AND ([posn] = @Original_posn) AND ((@IsNull_PowerPointPath = 1 AND "& _ 
                "[PowerPointPath] IS NULL) OR ([PowerPointPath] = @Original_PowerPointPath)) AND "& _ 
                "([keyFlat] = @Original_keyFlat) AND ((@IsNull_Title = 1 AND [Title] IS NULL) OR "& _ 
                "([Title] = @Original_Title)) AND ([TransVal] = @Original_TransVal) AND ((@IsNull"& _ 
                "_CapoKey = 1 AND [CapoKey] IS NULL) OR ([CapoKey] = @Original_CapoKey)) AND ((@I"& _ 
                "sNull_DisplayCapo = 1 AND [DisplayCapo] IS NULL) OR ([DisplayCapo] = @Original_D"& _ 
                "isplayCapo)))"
            Me._adapter.DeleteCommand.CommandType = Global.System.Data.CommandType.Text
            Dim param As Global.VistaDB.Provider.VistaDBParameter = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@Original_PLID"
            param.DbType = Global.System.Data.DbType.Int32
            param.SourceColumn = "PLID"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            Me._adapter.DeleteCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@Original_SongID"
            param.DbType = Global.System.Data.DbType.Int32
            param.SourceColumn = "SongID"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            Me._adapter.DeleteCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@IsNull_SongKey"
            param.DbType = Global.System.Data.DbType.Int32
            param.SourceColumn = "SongKey"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            param.SourceColumnNullMapping = true
            Me._adapter.DeleteCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@Original_SongKey"
            param.DbType = Global.System.Data.DbType.[String]
            param.SourceColumn = "SongKey"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            Me._adapter.DeleteCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@Original_UseImage"
            param.DbType = Global.System.Data.DbType.[Boolean]
            param.SourceColumn = "UseImage"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            Me._adapter.DeleteCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@IsNull_Notes"
            param.DbType = Global.System.Data.DbType.Int32
            param.SourceColumn = "Notes"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            param.SourceColumnNullMapping = true
            Me._adapter.DeleteCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@Original_Notes"
            param.DbType = Global.System.Data.DbType.[String]
            param.SourceColumn = "Notes"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            Me._adapter.DeleteCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@IsNull_FSize"
            param.DbType = Global.System.Data.DbType.Int32
            param.SourceColumn = "FSize"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            param.SourceColumnNullMapping = true
            Me._adapter.DeleteCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@Original_FSize"
            param.DbType = Global.System.Data.DbType.Int32
            param.SourceColumn = "FSize"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            Me._adapter.DeleteCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@IsNull_ImgtoPage"
            param.DbType = Global.System.Data.DbType.Int32
            param.SourceColumn = "ImgtoPage"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            param.SourceColumnNullMapping = true
            Me._adapter.DeleteCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@Original_ImgtoPage"
            param.DbType = Global.System.Data.DbType.Int32
            param.SourceColumn = "ImgtoPage"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            Me._adapter.DeleteCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@IsNull_CreateDate"
            param.DbType = Global.System.Data.DbType.Int32
            param.SourceColumn = "CreateDate"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            param.SourceColumnNullMapping = true
            Me._adapter.DeleteCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@Original_CreateDate"
            param.DbType = Global.System.Data.DbType.DateTime
            param.SourceColumn = "CreateDate"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            Me._adapter.DeleteCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@IsNull_DefaultDisplay"
            param.DbType = Global.System.Data.DbType.Int32
            param.SourceColumn = "DefaultDisplay"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            param.SourceColumnNullMapping = true
            Me._adapter.DeleteCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@Original_DefaultDisplay"
            param.DbType = Global.System.Data.DbType.Int32
            param.SourceColumn = "DefaultDisplay"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            Me._adapter.DeleteCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@Original_SongType"
            param.DbType = Global.System.Data.DbType.Int32
            param.SourceColumn = "SongType"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            Me._adapter.DeleteCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@IsNull_Background"
            param.DbType = Global.System.Data.DbType.Int32
            param.SourceColumn = "Background"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            param.SourceColumnNullMapping = true
            Me._adapter.DeleteCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@Original_Background"
            param.DbType = Global.System.Data.DbType.[String]
            param.SourceColumn = "Background"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            Me._adapter.DeleteCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@Original_posn"
            param.DbType = Global.System.Data.DbType.Int32
            param.SourceColumn = "posn"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            Me._adapter.DeleteCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@IsNull_PowerPointPath"
            param.DbType = Global.System.Data.DbType.Int32
            param.SourceColumn = "PowerPointPath"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            param.SourceColumnNullMapping = true
            Me._adapter.DeleteCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@Original_PowerPointPath"
            param.DbType = Global.System.Data.DbType.[String]
            param.SourceColumn = "PowerPointPath"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            Me._adapter.DeleteCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@Original_keyFlat"
            param.DbType = Global.System.Data.DbType.[Boolean]
            param.SourceColumn = "keyFlat"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            Me._adapter.DeleteCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@IsNull_Title"
            param.DbType = Global.System.Data.DbType.Int32
            param.SourceColumn = "Title"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            param.SourceColumnNullMapping = true
            Me._adapter.DeleteCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@Original_Title"
            param.DbType = Global.System.Data.DbType.[String]
            param.SourceColumn = "Title"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            Me._adapter.DeleteCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@Original_TransVal"
            param.DbType = Global.System.Data.DbType.Int32
            param.SourceColumn = "TransVal"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            Me._adapter.DeleteCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@IsNull_CapoKey"
            param.DbType = Global.System.Data.DbType.Int32
            param.SourceColumn = "CapoKey"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            param.SourceColumnNullMapping = true
            Me._adapter.DeleteCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@Original_CapoKey"
            param.DbType = Global.System.Data.DbType.[String]
            param.SourceColumn = "CapoKey"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            Me._adapter.DeleteCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@IsNull_DisplayCapo"
            param.DbType = Global.System.Data.DbType.Int32
            param.SourceColumn = "DisplayCapo"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            param.SourceColumnNullMapping = true
            Me._adapter.DeleteCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@Original_DisplayCapo"
            param.DbType = Global.System.Data.DbType.[Boolean]
            param.SourceColumn = "DisplayCapo"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            Me._adapter.DeleteCommand.Parameters.Add(param)
            Me._adapter.InsertCommand = New Global.VistaDB.Provider.VistaDBCommand()
            Me._adapter.InsertCommand.Connection = Me.Connection
            Me._adapter.InsertCommand.CommandText = "INSERT INTO [PlaylistDetails] ([PLID], [SongID], [SongKey], [UseImage], [Notes], "& _ 
                "[FSize], [ImgtoPage], [CreateDate], [LyricsFile], [DefaultDisplay], [SongType], "& _ 
                "[Background], [posn], [PowerPointPath], [SongFile], [keyFlat], [Title], [TransVa"& _ 
                "l], [CapoKey], [DisplayCapo]) VALUES (@PLID, @SongID, @SongKey, @UseImage, @Notes"& _ 
                ", @FSize, @ImgtoPage, @CreateDate, @LyricsFile, @DefaultDisplay, @SongType, @Bac"& _ 
                "kground, @posn, @PowerPointPath, @SongFile, @keyFlat, @Title, @TransVal, @CapoKe"& _ 
                "y, @DisplayCapo)"
            Me._adapter.InsertCommand.CommandType = Global.System.Data.CommandType.Text
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@PLID"
            param.DbType = Global.System.Data.DbType.Int32
            param.SourceColumn = "PLID"
            param.SourceVersion = Global.System.Data.DataRowVersion.Current
            Me._adapter.InsertCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@SongID"
            param.DbType = Global.System.Data.DbType.Int32
            param.SourceColumn = "SongID"
            param.SourceVersion = Global.System.Data.DataRowVersion.Current
            Me._adapter.InsertCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@SongKey"
            param.DbType = Global.System.Data.DbType.[String]
            param.SourceColumn = "SongKey"
            param.SourceVersion = Global.System.Data.DataRowVersion.Current
            Me._adapter.InsertCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@UseImage"
            param.DbType = Global.System.Data.DbType.[Boolean]
            param.SourceColumn = "UseImage"
            param.SourceVersion = Global.System.Data.DataRowVersion.Current
            Me._adapter.InsertCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@Notes"
            param.DbType = Global.System.Data.DbType.[String]
            param.SourceColumn = "Notes"
            param.SourceVersion = Global.System.Data.DataRowVersion.Current
            Me._adapter.InsertCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@FSize"
            param.DbType = Global.System.Data.DbType.Int32
            param.SourceColumn = "FSize"
            param.SourceVersion = Global.System.Data.DataRowVersion.Current
            Me._adapter.InsertCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@ImgtoPage"
            param.DbType = Global.System.Data.DbType.Int32
            param.SourceColumn = "ImgtoPage"
            param.SourceVersion = Global.System.Data.DataRowVersion.Current
            Me._adapter.InsertCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@CreateDate"
            param.DbType = Global.System.Data.DbType.DateTime
            param.SourceColumn = "CreateDate"
            param.SourceVersion = Global.System.Data.DataRowVersion.Current
            Me._adapter.InsertCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@LyricsFile"
            param.DbType = Global.System.Data.DbType.[String]
            param.SourceColumn = "LyricsFile"
            param.SourceVersion = Global.System.Data.DataRowVersion.Current
            Me._adapter.InsertCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@DefaultDisplay"
            param.DbType = Global.System.Data.DbType.Int32
            param.SourceColumn = "DefaultDisplay"
            param.SourceVersion = Global.System.Data.DataRowVersion.Current
            Me._adapter.InsertCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@SongType"
            param.DbType = Global.System.Data.DbType.Int32
            param.SourceColumn = "SongType"
            param.SourceVersion = Global.System.Data.DataRowVersion.Current
            Me._adapter.InsertCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@Background"
            param.DbType = Global.System.Data.DbType.[String]
            param.SourceColumn = "Background"
            param.SourceVersion = Global.System.Data.DataRowVersion.Current
            Me._adapter.InsertCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@posn"
            param.DbType = Global.System.Data.DbType.Int32
            param.SourceColumn = "posn"
            param.SourceVersion = Global.System.Data.DataRowVersion.Current
            Me._adapter.InsertCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@PowerPointPath"
            param.DbType = Global.System.Data.DbType.[String]
            param.SourceColumn = "PowerPointPath"
            param.SourceVersion = Global.System.Data.DataRowVersion.Current
            Me._adapter.InsertCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@SongFile"
            param.DbType = Global.System.Data.DbType.[String]
            param.SourceColumn = "SongFile"
            param.SourceVersion = Global.System.Data.DataRowVersion.Current
            Me._adapter.InsertCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@keyFlat"
            param.DbType = Global.System.Data.DbType.[Boolean]
            param.SourceColumn = "keyFlat"
            param.SourceVersion = Global.System.Data.DataRowVersion.Current
            Me._adapter.InsertCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@Title"
            param.DbType = Global.System.Data.DbType.[String]
            param.SourceColumn = "Title"
            param.SourceVersion = Global.System.Data.DataRowVersion.Current
            Me._adapter.InsertCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@TransVal"
            param.DbType = Global.System.Data.DbType.Int32
            param.SourceColumn = "TransVal"
            param.SourceVersion = Global.System.Data.DataRowVersion.Current
            Me._adapter.InsertCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@CapoKey"
            param.DbType = Global.System.Data.DbType.[String]
            param.SourceColumn = "CapoKey"
            param.SourceVersion = Global.System.Data.DataRowVersion.Current
            Me._adapter.InsertCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@DisplayCapo"
            param.DbType = Global.System.Data.DbType.[Boolean]
            param.SourceColumn = "DisplayCapo"
            param.SourceVersion = Global.System.Data.DataRowVersion.Current
            Me._adapter.InsertCommand.Parameters.Add(param)
            Me._adapter.UpdateCommand = New Global.VistaDB.Provider.VistaDBCommand()
            Me._adapter.UpdateCommand.Connection = Me.Connection
            Me._adapter.UpdateCommand.CommandText = "UPDATE [PlaylistDetails] SET [PLID] = @PLID, [SongID] = @SongID, [SongKey] = @Son"& _ 
                "gKey, [UseImage] = @UseImage, [Notes] = @Notes, [FSize] = @FSize, [ImgtoPage] = "& _ 
                "@ImgtoPage, [CreateDate] = @CreateDate, [LyricsFile] = @LyricsFile, [DefaultDisp"& _ 
                "lay] = @DefaultDisplay, [SongType] = @SongType, [Background] = @Background, [pos"& _ 
                "n] = @posn, [PowerPointPath] = @PowerPointPath, [SongFile] = @SongFile, [keyFlat"& _ 
                "] = @keyFlat, [Title] = @Title, [TransVal] = @TransVal, [CapoKey] = @CapoKey, [D"& _ 
                "isplayCapo] = @DisplayCapo WHERE (([PLID] = @Original_PLID) AND ([SongID] = @Ori"& _ 
                "ginal_SongID) AND ((@IsNull_SongKey = 1 AND [SongKey] IS NULL) OR ([SongKey] = @"& _ 
                "Original_SongKey)) AND ([UseImage] = @Original_UseImage) AND ((@IsNull_Notes = 1"& _ 
                " AND [Notes] IS NULL) OR ([Notes] = @Original_Notes)) AND ((@IsNull_FSize = 1 AN"& _ 
                "D [FSize] IS NULL) OR ([FSize] = @Original_FSize)) AND ((@IsNull_ImgtoPage = 1 A"& _ 
                "ND [ImgtoPage] IS NULL) OR ([ImgtoPage] = @Original_ImgtoPage)) AND ((@IsNull_Cr"& _ 
                "eateDate = 1 AND [CreateDate] IS NULL) OR ([CreateDate] = @Original_CreateDate)"& _ 
                ") AND ((@IsNull_DefaultDisplay = 1 AND [DefaultDisplay] IS NULL) OR ([DefaultDis"& _ 
                "play] = @Original_DefaultDisplay)) AND ([SongType] = @Original_SongType) AND ((@"& _ 
                "IsNull_Background = 1 AND [Background] IS NULL) OR ([Background] = @Original_Bac"& _ 
                "kground)) AND ([posn] = @Original_posn) AND ((@IsNull_PowerPointPath = 1 AND [Po"& _ 
                "werPointPath] IS NULL) OR ([PowerPointPath] = @Original_PowerPointPath)) AND ([k"& _ 
                "eyFlat] = @Original_keyFlat) AND ((@IsNull_Title = 1 AND [Title] IS NULL) OR ([T"& _ 
                "itle] = @Original_Title)) AND ([TransVal] = @Original_TransVal) AND ((@IsNull_Ca"& _ 
                "poKey = 1 AND [CapoKey] IS NULL) OR ([CapoKey] = @Original_CapoKey)) AND ((@IsNu"& _ 
                "ll_DisplayCapo = 1 AND [DisplayCapo] IS NULL) OR ([DisplayCapo] = @Original_Disp"& _ 
                "layCapo)))"
            Me._adapter.UpdateCommand.CommandType = Global.System.Data.CommandType.Text
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@PLID"
            param.DbType = Global.System.Data.DbType.Int32
            param.SourceColumn = "PLID"
            param.SourceVersion = Global.System.Data.DataRowVersion.Current
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@SongID"
            param.DbType = Global.System.Data.DbType.Int32
            param.SourceColumn = "SongID"
            param.SourceVersion = Global.System.Data.DataRowVersion.Current
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@SongKey"
            param.DbType = Global.System.Data.DbType.[String]
            param.SourceColumn = "SongKey"
            param.SourceVersion = Global.System.Data.DataRowVersion.Current
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@UseImage"
            param.DbType = Global.System.Data.DbType.[Boolean]
            param.SourceColumn = "UseImage"
            param.SourceVersion = Global.System.Data.DataRowVersion.Current
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@Notes"
            param.DbType = Global.System.Data.DbType.[String]
            param.SourceColumn = "Notes"
            param.SourceVersion = Global.System.Data.DataRowVersion.Current
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@FSize"
            param.DbType = Global.System.Data.DbType.Int32
            param.SourceColumn = "FSize"
            param.SourceVersion = Global.System.Data.DataRowVersion.Current
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@ImgtoPage"
            param.DbType = Global.System.Data.DbType.Int32
            param.SourceColumn = "ImgtoPage"
            param.SourceVersion = Global.System.Data.DataRowVersion.Current
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@CreateDate"
            param.DbType = Global.System.Data.DbType.DateTime
            param.SourceColumn = "CreateDate"
            param.SourceVersion = Global.System.Data.DataRowVersion.Current
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@LyricsFile"
            param.DbType = Global.System.Data.DbType.[String]
            param.SourceColumn = "LyricsFile"
            param.SourceVersion = Global.System.Data.DataRowVersion.Current
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@DefaultDisplay"
            param.DbType = Global.System.Data.DbType.Int32
            param.SourceColumn = "DefaultDisplay"
            param.SourceVersion = Global.System.Data.DataRowVersion.Current
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@SongType"
            param.DbType = Global.System.Data.DbType.Int32
            param.SourceColumn = "SongType"
            param.SourceVersion = Global.System.Data.DataRowVersion.Current
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@Background"
            param.DbType = Global.System.Data.DbType.[String]
            param.SourceColumn = "Background"
            param.SourceVersion = Global.System.Data.DataRowVersion.Current
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@posn"
            param.DbType = Global.System.Data.DbType.Int32
            param.SourceColumn = "posn"
            param.SourceVersion = Global.System.Data.DataRowVersion.Current
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@PowerPointPath"
            param.DbType = Global.System.Data.DbType.[String]
            param.SourceColumn = "PowerPointPath"
            param.SourceVersion = Global.System.Data.DataRowVersion.Current
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@SongFile"
            param.DbType = Global.System.Data.DbType.[String]
            param.SourceColumn = "SongFile"
            param.SourceVersion = Global.System.Data.DataRowVersion.Current
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@keyFlat"
            param.DbType = Global.System.Data.DbType.[Boolean]
            param.SourceColumn = "keyFlat"
            param.SourceVersion = Global.System.Data.DataRowVersion.Current
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@Title"
            param.DbType = Global.System.Data.DbType.[String]
            param.SourceColumn = "Title"
            param.SourceVersion = Global.System.Data.DataRowVersion.Current
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@TransVal"
            param.DbType = Global.System.Data.DbType.Int32
            param.SourceColumn = "TransVal"
            param.SourceVersion = Global.System.Data.DataRowVersion.Current
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@CapoKey"
            param.DbType = Global.System.Data.DbType.[String]
            param.SourceColumn = "CapoKey"
            param.SourceVersion = Global.System.Data.DataRowVersion.Current
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@DisplayCapo"
            param.DbType = Global.System.Data.DbType.[Boolean]
            param.SourceColumn = "DisplayCapo"
            param.SourceVersion = Global.System.Data.DataRowVersion.Current
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@Original_PLID"
            param.DbType = Global.System.Data.DbType.Int32
            param.SourceColumn = "PLID"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@Original_SongID"
            param.DbType = Global.System.Data.DbType.Int32
            param.SourceColumn = "SongID"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@IsNull_SongKey"
            param.DbType = Global.System.Data.DbType.Int32
            param.SourceColumn = "SongKey"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            param.SourceColumnNullMapping = true
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@Original_SongKey"
            param.DbType = Global.System.Data.DbType.[String]
            param.SourceColumn = "SongKey"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@Original_UseImage"
            param.DbType = Global.System.Data.DbType.[Boolean]
            param.SourceColumn = "UseImage"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@IsNull_Notes"
            param.DbType = Global.System.Data.DbType.Int32
            param.SourceColumn = "Notes"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            param.SourceColumnNullMapping = true
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@Original_Notes"
            param.DbType = Global.System.Data.DbType.[String]
            param.SourceColumn = "Notes"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@IsNull_FSize"
            param.DbType = Global.System.Data.DbType.Int32
            param.SourceColumn = "FSize"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            param.SourceColumnNullMapping = true
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@Original_FSize"
            param.DbType = Global.System.Data.DbType.Int32
            param.SourceColumn = "FSize"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@IsNull_ImgtoPage"
            param.DbType = Global.System.Data.DbType.Int32
            param.SourceColumn = "ImgtoPage"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            param.SourceColumnNullMapping = true
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@Original_ImgtoPage"
            param.DbType = Global.System.Data.DbType.Int32
            param.SourceColumn = "ImgtoPage"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@IsNull_CreateDate"
            param.DbType = Global.System.Data.DbType.Int32
            param.SourceColumn = "CreateDate"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            param.SourceColumnNullMapping = true
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@Original_CreateDate"
            param.DbType = Global.System.Data.DbType.DateTime
            param.SourceColumn = "CreateDate"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@IsNull_DefaultDisplay"
            param.DbType = Global.System.Data.DbType.Int32
            param.SourceColumn = "DefaultDisplay"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            param.SourceColumnNullMapping = true
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@Original_DefaultDisplay"
            param.DbType = Global.System.Data.DbType.Int32
            param.SourceColumn = "DefaultDisplay"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@Original_SongType"
            param.DbType = Global.System.Data.DbType.Int32
            param.SourceColumn = "SongType"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@IsNull_Background"
            param.DbType = Global.System.Data.DbType.Int32
            param.SourceColumn = "Background"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            param.SourceColumnNullMapping = true
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@Original_Background"
            param.DbType = Global.System.Data.DbType.[String]
            param.SourceColumn = "Background"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@Original_posn"
            param.DbType = Global.System.Data.DbType.Int32
            param.SourceColumn = "posn"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@IsNull_PowerPointPath"
            param.DbType = Global.System.Data.DbType.Int32
            param.SourceColumn = "PowerPointPath"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            param.SourceColumnNullMapping = true
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@Original_PowerPointPath"
            param.DbType = Global.System.Data.DbType.[String]
            param.SourceColumn = "PowerPointPath"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@Original_keyFlat"
            param.DbType = Global.System.Data.DbType.[Boolean]
            param.SourceColumn = "keyFlat"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@IsNull_Title"
            param.DbType = Global.System.Data.DbType.Int32
            param.SourceColumn = "Title"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            param.SourceColumnNullMapping = true
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@Original_Title"
            param.DbType = Global.System.Data.DbType.[String]
            param.SourceColumn = "Title"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@Original_TransVal"
            param.DbType = Global.System.Data.DbType.Int32
            param.SourceColumn = "TransVal"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@IsNull_CapoKey"
            param.DbType = Global.System.Data.DbType.Int32
            param.SourceColumn = "CapoKey"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            param.SourceColumnNullMapping = true
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@Original_CapoKey"
            param.DbType = Global.System.Data.DbType.[String]
            param.SourceColumn = "CapoKey"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@IsNull_DisplayCapo"
            param.DbType = Global.System.Data.DbType.Int32
            param.SourceColumn = "DisplayCapo"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            param.SourceColumnNullMapping = true
            Me._adapter.UpdateCommand.Parameters.Add(param)
            param = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@Original_DisplayCapo"
            param.DbType = Global.System.Data.DbType.[Boolean]
            param.SourceColumn = "DisplayCapo"
            param.SourceVersion = Global.System.Data.DataRowVersion.Original
            Me._adapter.UpdateCommand.Parameters.Add(param)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
        Private Sub InitConnection()
            Me._connection = New Global.VistaDB.Provider.VistaDBConnection()
            Me._connection.ConnectionString = My.MySettings.Default.DalmeriaConString
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
        Private Sub InitCommandCollection()
            Me._commandCollection = New Global.VistaDB.Provider.VistaDBCommand(0) {}
            Me._commandCollection(0) = New Global.VistaDB.Provider.VistaDBCommand()
            Me._commandCollection(0).Connection = Me.Connection
            Me._commandCollection(0).CommandText = "SELECT        PLID, SongID, SongKey, UseImage, Notes, FSize, ImgtoPage, Creat"& _ 
                "eDate, LyricsFile, DefaultDisplay, SongType, Background, posn, PowerPointPath, "& _ 
                vbCrLf &"                         SongFile, keyFlat, Title, TransVal, CapoKey, DisplayCapo"&vbCrLf &"F"& _ 
                "ROM            PlaylistDetails"&vbCrLf &"WHERE        (PLID = @PLID) AND (SongID > 0)"&vbCrLf &"ORD"& _ 
                "ER BY posn"
            Me._commandCollection(0).CommandType = Global.System.Data.CommandType.Text
            Dim param As Global.VistaDB.Provider.VistaDBParameter = New Global.VistaDB.Provider.VistaDBParameter()
            param.ParameterName = "@PLID"
            param.DbType = Global.System.Data.DbType.Int32
            param.Size = 4
            param.SourceColumn = "PLID"
            param.SourceVersion = Global.System.Data.DataRowVersion.Current
            Me._commandCollection(0).Parameters.Add(param)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"),  _
         Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter"),  _
         Global.System.ComponentModel.DataObjectMethodAttribute(Global.System.ComponentModel.DataObjectMethodType.Fill, true)>  _
        Public Overloads Overridable Function Fill(ByVal dataTable As VeldaRaDataSet.PlaylistDetailsDataTable, ByVal PLID As Integer) As Integer
            Me.Adapter.SelectCommand = Me.CommandCollection(0)
            Me.Adapter.SelectCommand.Parameters(0).Value = CType(PLID,Integer)
            If (Me.ClearBeforeFill = true) Then
                dataTable.Clear
            End If
            Dim returnValue As Integer = Me.Adapter.Fill(dataTable)
            Return returnValue
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"),  _
         Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter"),  _
         Global.System.ComponentModel.DataObjectMethodAttribute(Global.System.ComponentModel.DataObjectMethodType.[Select], true)>  _
        Public Overloads Overridable Function GetData(ByVal PLID As Integer) As VeldaRaDataSet.PlaylistDetailsDataTable
            Me.Adapter.SelectCommand = Me.CommandCollection(0)
            Me.Adapter.SelectCommand.Parameters(0).Value = CType(PLID,Integer)
            Dim dataTable As VeldaRaDataSet.PlaylistDetailsDataTable = New VeldaRaDataSet.PlaylistDetailsDataTable()
            Me.Adapter.Fill(dataTable)
            Return dataTable
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"),  _
         Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter")>  _
        Public Overloads Overridable Function Update(ByVal dataTable As VeldaRaDataSet.PlaylistDetailsDataTable) As Integer
            Return Me.Adapter.Update(dataTable)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"),  _
         Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter")>  _
        Public Overloads Overridable Function Update(ByVal dataSet As VeldaRaDataSet) As Integer
            Return Me.Adapter.Update(dataSet, "PlaylistDetails")
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"),  _
         Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter")>  _
        Public Overloads Overridable Function Update(ByVal dataRow As Global.System.Data.DataRow) As Integer
            Return Me.Adapter.Update(New Global.System.Data.DataRow() {dataRow})
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"),  _
         Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter")>  _
        Public Overloads Overridable Function Update(ByVal dataRows() As Global.System.Data.DataRow) As Integer
            Return Me.Adapter.Update(dataRows)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"),  _
         Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter"),  _
         Global.System.ComponentModel.DataObjectMethodAttribute(Global.System.ComponentModel.DataObjectMethodType.Delete, true)>  _
        Public Overloads Overridable Function Delete(ByVal Original_PLID As Integer, ByVal Original_SongID As Integer, ByVal Original_SongKey As String, ByVal Original_UseImage As Boolean, ByVal Original_Notes As String, ByVal Original_FSize As Global.System.Nullable(Of Integer), ByVal Original_ImgtoPage As Global.System.Nullable(Of Integer), ByVal Original_CreateDate As Global.System.Nullable(Of Date), ByVal Original_DefaultDisplay As Global.System.Nullable(Of Integer), ByVal Original_SongType As Integer, ByVal Original_Background As String, ByVal Original_posn As Integer, ByVal Original_PowerPointPath As String, ByVal Original_keyFlat As Boolean, ByVal Original_Title As String, ByVal Original_TransVal As Integer, ByVal Original_CapoKey As String, ByVal Original_DisplayCapo As Global.System.Nullable(Of Boolean)) As Integer
            Me.Adapter.DeleteCommand.Parameters(0).Value = CType(Original_PLID,Integer)
            Me.Adapter.DeleteCommand.Parameters(1).Value = CType(Original_SongID,Integer)
            If (Original_SongKey Is Nothing) Then
                Me.Adapter.DeleteCommand.Parameters(2).Value = CType(1,Object)
                Me.Adapter.DeleteCommand.Parameters(3).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.DeleteCommand.Parameters(2).Value = CType(0,Object)
                Me.Adapter.DeleteCommand.Parameters(3).Value = CType(Original_SongKey,String)
            End If
            Me.Adapter.DeleteCommand.Parameters(4).Value = CType(Original_UseImage,Boolean)
            If (Original_Notes Is Nothing) Then
                Me.Adapter.DeleteCommand.Parameters(5).Value = CType(1,Object)
                Me.Adapter.DeleteCommand.Parameters(6).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.DeleteCommand.Parameters(5).Value = CType(0,Object)
                Me.Adapter.DeleteCommand.Parameters(6).Value = CType(Original_Notes,String)
            End If
            If (Original_FSize.HasValue = true) Then
                Me.Adapter.DeleteCommand.Parameters(7).Value = CType(0,Object)
                Me.Adapter.DeleteCommand.Parameters(8).Value = CType(Original_FSize.Value,Integer)
            Else
                Me.Adapter.DeleteCommand.Parameters(7).Value = CType(1,Object)
                Me.Adapter.DeleteCommand.Parameters(8).Value = Global.System.DBNull.Value
            End If
            If (Original_ImgtoPage.HasValue = true) Then
                Me.Adapter.DeleteCommand.Parameters(9).Value = CType(0,Object)
                Me.Adapter.DeleteCommand.Parameters(10).Value = CType(Original_ImgtoPage.Value,Integer)
            Else
                Me.Adapter.DeleteCommand.Parameters(9).Value = CType(1,Object)
                Me.Adapter.DeleteCommand.Parameters(10).Value = Global.System.DBNull.Value
            End If
            If (Original_CreateDate.HasValue = true) Then
                Me.Adapter.DeleteCommand.Parameters(11).Value = CType(0,Object)
                Me.Adapter.DeleteCommand.Parameters(12).Value = CType(Original_CreateDate.Value,Date)
            Else
                Me.Adapter.DeleteCommand.Parameters(11).Value = CType(1,Object)
                Me.Adapter.DeleteCommand.Parameters(12).Value = Global.System.DBNull.Value
            End If
            If (Original_DefaultDisplay.HasValue = true) Then
                Me.Adapter.DeleteCommand.Parameters(13).Value = CType(0,Object)
                Me.Adapter.DeleteCommand.Parameters(14).Value = CType(Original_DefaultDisplay.Value,Integer)
            Else
                Me.Adapter.DeleteCommand.Parameters(13).Value = CType(1,Object)
                Me.Adapter.DeleteCommand.Parameters(14).Value = Global.System.DBNull.Value
            End If
            Me.Adapter.DeleteCommand.Parameters(15).Value = CType(Original_SongType,Integer)
            If (Original_Background Is Nothing) Then
                Me.Adapter.DeleteCommand.Parameters(16).Value = CType(1,Object)
                Me.Adapter.DeleteCommand.Parameters(17).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.DeleteCommand.Parameters(16).Value = CType(0,Object)
                Me.Adapter.DeleteCommand.Parameters(17).Value = CType(Original_Background,String)
            End If
            Me.Adapter.DeleteCommand.Parameters(18).Value = CType(Original_posn,Integer)
            If (Original_PowerPointPath Is Nothing) Then
                Me.Adapter.DeleteCommand.Parameters(19).Value = CType(1,Object)
                Me.Adapter.DeleteCommand.Parameters(20).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.DeleteCommand.Parameters(19).Value = CType(0,Object)
                Me.Adapter.DeleteCommand.Parameters(20).Value = CType(Original_PowerPointPath,String)
            End If
            Me.Adapter.DeleteCommand.Parameters(21).Value = CType(Original_keyFlat,Boolean)
            If (Original_Title Is Nothing) Then
                Me.Adapter.DeleteCommand.Parameters(22).Value = CType(1,Object)
                Me.Adapter.DeleteCommand.Parameters(23).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.DeleteCommand.Parameters(22).Value = CType(0,Object)
                Me.Adapter.DeleteCommand.Parameters(23).Value = CType(Original_Title,String)
            End If
            Me.Adapter.DeleteCommand.Parameters(24).Value = CType(Original_TransVal,Integer)
            If (Original_CapoKey Is Nothing) Then
                Me.Adapter.DeleteCommand.Parameters(25).Value = CType(1,Object)
                Me.Adapter.DeleteCommand.Parameters(26).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.DeleteCommand.Parameters(25).Value = CType(0,Object)
                Me.Adapter.DeleteCommand.Parameters(26).Value = CType(Original_CapoKey,String)
            End If
            If (Original_DisplayCapo.HasValue = true) Then
                Me.Adapter.DeleteCommand.Parameters(27).Value = CType(0,Object)
                Me.Adapter.DeleteCommand.Parameters(28).Value = CType(Original_DisplayCapo.Value,Boolean)
            Else
                Me.Adapter.DeleteCommand.Parameters(27).Value = CType(1,Object)
                Me.Adapter.DeleteCommand.Parameters(28).Value = Global.System.DBNull.Value
            End If
            Dim previousConnectionState As Global.System.Data.ConnectionState = Me.Adapter.DeleteCommand.Connection.State
            If ((Me.Adapter.DeleteCommand.Connection.State And Global.System.Data.ConnectionState.Open)  _
                        <> Global.System.Data.ConnectionState.Open) Then
                Me.Adapter.DeleteCommand.Connection.Open
            End If
            Try 
                Dim returnValue As Integer = Me.Adapter.DeleteCommand.ExecuteNonQuery
                Return returnValue
            Finally
                If (previousConnectionState = Global.System.Data.ConnectionState.Closed) Then
                    Me.Adapter.DeleteCommand.Connection.Close
                End If
            End Try
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"),  _
         Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter"),  _
         Global.System.ComponentModel.DataObjectMethodAttribute(Global.System.ComponentModel.DataObjectMethodType.Insert, true)>  _
        Public Overloads Overridable Function Insert(ByVal PLID As Integer, ByVal SongID As Integer, ByVal SongKey As String, ByVal UseImage As Boolean, ByVal Notes As String, ByVal FSize As Global.System.Nullable(Of Integer), ByVal ImgtoPage As Global.System.Nullable(Of Integer), ByVal CreateDate As Global.System.Nullable(Of Date), ByVal LyricsFile As String, ByVal DefaultDisplay As Global.System.Nullable(Of Integer), ByVal SongType As Integer, ByVal Background As String, ByVal posn As Integer, ByVal PowerPointPath As String, ByVal SongFile As String, ByVal keyFlat As Boolean, ByVal Title As String, ByVal TransVal As Integer, ByVal CapoKey As String, ByVal DisplayCapo As Global.System.Nullable(Of Boolean)) As Integer
            Me.Adapter.InsertCommand.Parameters(0).Value = CType(PLID,Integer)
            Me.Adapter.InsertCommand.Parameters(1).Value = CType(SongID,Integer)
            If (SongKey Is Nothing) Then
                Me.Adapter.InsertCommand.Parameters(2).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.InsertCommand.Parameters(2).Value = CType(SongKey,String)
            End If
            Me.Adapter.InsertCommand.Parameters(3).Value = CType(UseImage,Boolean)
            If (Notes Is Nothing) Then
                Me.Adapter.InsertCommand.Parameters(4).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.InsertCommand.Parameters(4).Value = CType(Notes,String)
            End If
            If (FSize.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(5).Value = CType(FSize.Value,Integer)
            Else
                Me.Adapter.InsertCommand.Parameters(5).Value = Global.System.DBNull.Value
            End If
            If (ImgtoPage.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(6).Value = CType(ImgtoPage.Value,Integer)
            Else
                Me.Adapter.InsertCommand.Parameters(6).Value = Global.System.DBNull.Value
            End If
            If (CreateDate.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(7).Value = CType(CreateDate.Value,Date)
            Else
                Me.Adapter.InsertCommand.Parameters(7).Value = Global.System.DBNull.Value
            End If
            If (LyricsFile Is Nothing) Then
                Me.Adapter.InsertCommand.Parameters(8).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.InsertCommand.Parameters(8).Value = CType(LyricsFile,String)
            End If
            If (DefaultDisplay.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(9).Value = CType(DefaultDisplay.Value,Integer)
            Else
                Me.Adapter.InsertCommand.Parameters(9).Value = Global.System.DBNull.Value
            End If
            Me.Adapter.InsertCommand.Parameters(10).Value = CType(SongType,Integer)
            If (Background Is Nothing) Then
                Me.Adapter.InsertCommand.Parameters(11).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.InsertCommand.Parameters(11).Value = CType(Background,String)
            End If
            Me.Adapter.InsertCommand.Parameters(12).Value = CType(posn,Integer)
            If (PowerPointPath Is Nothing) Then
                Me.Adapter.InsertCommand.Parameters(13).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.InsertCommand.Parameters(13).Value = CType(PowerPointPath,String)
            End If
            If (SongFile Is Nothing) Then
                Me.Adapter.InsertCommand.Parameters(14).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.InsertCommand.Parameters(14).Value = CType(SongFile,String)
            End If
            Me.Adapter.InsertCommand.Parameters(15).Value = CType(keyFlat,Boolean)
            If (Title Is Nothing) Then
                Me.Adapter.InsertCommand.Parameters(16).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.InsertCommand.Parameters(16).Value = CType(Title,String)
            End If
            Me.Adapter.InsertCommand.Parameters(17).Value = CType(TransVal,Integer)
            If (CapoKey Is Nothing) Then
                Me.Adapter.InsertCommand.Parameters(18).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.InsertCommand.Parameters(18).Value = CType(CapoKey,String)
            End If
            If (DisplayCapo.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(19).Value = CType(DisplayCapo.Value,Boolean)
            Else
                Me.Adapter.InsertCommand.Parameters(19).Value = Global.System.DBNull.Value
            End If
            Dim previousConnectionState As Global.System.Data.ConnectionState = Me.Adapter.InsertCommand.Connection.State
            If ((Me.Adapter.InsertCommand.Connection.State And Global.System.Data.ConnectionState.Open)  _
                        <> Global.System.Data.ConnectionState.Open) Then
                Me.Adapter.InsertCommand.Connection.Open
            End If
            Try 
                Dim returnValue As Integer = Me.Adapter.InsertCommand.ExecuteNonQuery
                Return returnValue
            Finally
                If (previousConnectionState = Global.System.Data.ConnectionState.Closed) Then
                    Me.Adapter.InsertCommand.Connection.Close
                End If
            End Try
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"),  _
         Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter"),  _
         Global.System.ComponentModel.DataObjectMethodAttribute(Global.System.ComponentModel.DataObjectMethodType.Update, true)>  _
        Public Overloads Overridable Function Update(ByVal PLID As Integer, ByVal SongID As Integer, ByVal SongKey As String, ByVal UseImage As Boolean, ByVal Notes As String, ByVal FSize As Global.System.Nullable(Of Integer), ByVal ImgtoPage As Global.System.Nullable(Of Integer), ByVal CreateDate As Global.System.Nullable(Of Date), ByVal LyricsFile As String, ByVal DefaultDisplay As Global.System.Nullable(Of Integer), ByVal SongType As Integer, ByVal Background As String, ByVal posn As Integer, ByVal PowerPointPath As String, ByVal SongFile As String, ByVal keyFlat As Boolean, ByVal Title As String, ByVal TransVal As Integer, ByVal CapoKey As String, ByVal DisplayCapo As Global.System.Nullable(Of Boolean), ByVal Original_PLID As Integer, ByVal Original_SongID As Integer, ByVal Original_SongKey As String, ByVal Original_UseImage As Boolean, ByVal Original_Notes As String, ByVal Original_FSize As Global.System.Nullable(Of Integer), ByVal Original_ImgtoPage As Global.System.Nullable(Of Integer), ByVal Original_CreateDate As Global.System.Nullable(Of Date), ByVal Original_DefaultDisplay As Global.System.Nullable(Of Integer), ByVal Original_SongType As Integer, ByVal Original_Background As String, ByVal Original_posn As Integer, ByVal Original_PowerPointPath As String, ByVal Original_keyFlat As Boolean, ByVal Original_Title As String, ByVal Original_TransVal As Integer, ByVal Original_CapoKey As String, ByVal Original_DisplayCapo As Global.System.Nullable(Of Boolean)) As Integer
            Me.Adapter.UpdateCommand.Parameters(0).Value = CType(PLID,Integer)
            Me.Adapter.UpdateCommand.Parameters(1).Value = CType(SongID,Integer)
            If (SongKey Is Nothing) Then
                Me.Adapter.UpdateCommand.Parameters(2).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.UpdateCommand.Parameters(2).Value = CType(SongKey,String)
            End If
            Me.Adapter.UpdateCommand.Parameters(3).Value = CType(UseImage,Boolean)
            If (Notes Is Nothing) Then
                Me.Adapter.UpdateCommand.Parameters(4).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.UpdateCommand.Parameters(4).Value = CType(Notes,String)
            End If
            If (FSize.HasValue = true) Then
                Me.Adapter.UpdateCommand.Parameters(5).Value = CType(FSize.Value,Integer)
            Else
                Me.Adapter.UpdateCommand.Parameters(5).Value = Global.System.DBNull.Value
            End If
            If (ImgtoPage.HasValue = true) Then
                Me.Adapter.UpdateCommand.Parameters(6).Value = CType(ImgtoPage.Value,Integer)
            Else
                Me.Adapter.UpdateCommand.Parameters(6).Value = Global.System.DBNull.Value
            End If
            If (CreateDate.HasValue = true) Then
                Me.Adapter.UpdateCommand.Parameters(7).Value = CType(CreateDate.Value,Date)
            Else
                Me.Adapter.UpdateCommand.Parameters(7).Value = Global.System.DBNull.Value
            End If
            If (LyricsFile Is Nothing) Then
                Me.Adapter.UpdateCommand.Parameters(8).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.UpdateCommand.Parameters(8).Value = CType(LyricsFile,String)
            End If
            If (DefaultDisplay.HasValue = true) Then
                Me.Adapter.UpdateCommand.Parameters(9).Value = CType(DefaultDisplay.Value,Integer)
            Else
                Me.Adapter.UpdateCommand.Parameters(9).Value = Global.System.DBNull.Value
            End If
            Me.Adapter.UpdateCommand.Parameters(10).Value = CType(SongType,Integer)
            If (Background Is Nothing) Then
                Me.Adapter.UpdateCommand.Parameters(11).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.UpdateCommand.Parameters(11).Value = CType(Background,String)
            End If
            Me.Adapter.UpdateCommand.Parameters(12).Value = CType(posn,Integer)
            If (PowerPointPath Is Nothing) Then
                Me.Adapter.UpdateCommand.Parameters(13).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.UpdateCommand.Parameters(13).Value = CType(PowerPointPath,String)
            End If
            If (SongFile Is Nothing) Then
                Me.Adapter.UpdateCommand.Parameters(14).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.UpdateCommand.Parameters(14).Value = CType(SongFile,String)
            End If
            Me.Adapter.UpdateCommand.Parameters(15).Value = CType(keyFlat,Boolean)
            If (Title Is Nothing) Then
                Me.Adapter.UpdateCommand.Parameters(16).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.UpdateCommand.Parameters(16).Value = CType(Title,String)
            End If
            Me.Adapter.UpdateCommand.Parameters(17).Value = CType(TransVal,Integer)
            If (CapoKey Is Nothing) Then
                Me.Adapter.UpdateCommand.Parameters(18).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.UpdateCommand.Parameters(18).Value = CType(CapoKey,String)
            End If
            If (DisplayCapo.HasValue = true) Then
                Me.Adapter.UpdateCommand.Parameters(19).Value = CType(DisplayCapo.Value,Boolean)
            Else
                Me.Adapter.UpdateCommand.Parameters(19).Value = Global.System.DBNull.Value
            End If
            Me.Adapter.UpdateCommand.Parameters(20).Value = CType(Original_PLID,Integer)
            Me.Adapter.UpdateCommand.Parameters(21).Value = CType(Original_SongID,Integer)
            If (Original_SongKey Is Nothing) Then
                Me.Adapter.UpdateCommand.Parameters(22).Value = CType(1,Object)
                Me.Adapter.UpdateCommand.Parameters(23).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.UpdateCommand.Parameters(22).Value = CType(0,Object)
                Me.Adapter.UpdateCommand.Parameters(23).Value = CType(Original_SongKey,String)
            End If
            Me.Adapter.UpdateCommand.Parameters(24).Value = CType(Original_UseImage,Boolean)
            If (Original_Notes Is Nothing) Then
                Me.Adapter.UpdateCommand.Parameters(25).Value = CType(1,Object)
                Me.Adapter.UpdateCommand.Parameters(26).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.UpdateCommand.Parameters(25).Value = CType(0,Object)
                Me.Adapter.UpdateCommand.Parameters(26).Value = CType(Original_Notes,String)
            End If
            If (Original_FSize.HasValue = true) Then
                Me.Adapter.UpdateCommand.Parameters(27).Value = CType(0,Object)
                Me.Adapter.UpdateCommand.Parameters(28).Value = CType(Original_FSize.Value,Integer)
            Else
                Me.Adapter.UpdateCommand.Parameters(27).Value = CType(1,Object)
                Me.Adapter.UpdateCommand.Parameters(28).Value = Global.System.DBNull.Value
            End If
            If (Original_ImgtoPage.HasValue = true) Then
                Me.Adapter.UpdateCommand.Parameters(29).Value = CType(0,Object)
                Me.Adapter.UpdateCommand.Parameters(30).Value = CType(Original_ImgtoPage.Value,Integer)
            Else
                Me.Adapter.UpdateCommand.Parameters(29).Value = CType(1,Object)
                Me.Adapter.UpdateCommand.Parameters(30).Value = Global.System.DBNull.Value
            End If
            If (Original_CreateDate.HasValue = true) Then
                Me.Adapter.UpdateCommand.Parameters(31).Value = CType(0,Object)
                Me.Adapter.UpdateCommand.Parameters(32).Value = CType(Original_CreateDate.Value,Date)
            Else
                Me.Adapter.UpdateCommand.Parameters(31).Value = CType(1,Object)
                Me.Adapter.UpdateCommand.Parameters(32).Value = Global.System.DBNull.Value
            End If
            If (Original_DefaultDisplay.HasValue = true) Then
                Me.Adapter.UpdateCommand.Parameters(33).Value = CType(0,Object)
                Me.Adapter.UpdateCommand.Parameters(34).Value = CType(Original_DefaultDisplay.Value,Integer)
            Else
                Me.Adapter.UpdateCommand.Parameters(33).Value = CType(1,Object)
                Me.Adapter.UpdateCommand.Parameters(34).Value = Global.System.DBNull.Value
            End If
            Me.Adapter.UpdateCommand.Parameters(35).Value = CType(Original_SongType,Integer)
            If (Original_Background Is Nothing) Then
                Me.Adapter.UpdateCommand.Parameters(36).Value = CType(1,Object)
                Me.Adapter.UpdateCommand.Parameters(37).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.UpdateCommand.Parameters(36).Value = CType(0,Object)
                Me.Adapter.UpdateCommand.Parameters(37).Value = CType(Original_Background,String)
            End If
            Me.Adapter.UpdateCommand.Parameters(38).Value = CType(Original_posn,Integer)
            If (Original_PowerPointPath Is Nothing) Then
                Me.Adapter.UpdateCommand.Parameters(39).Value = CType(1,Object)
                Me.Adapter.UpdateCommand.Parameters(40).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.UpdateCommand.Parameters(39).Value = CType(0,Object)
                Me.Adapter.UpdateCommand.Parameters(40).Value = CType(Original_PowerPointPath,String)
            End If
            Me.Adapter.UpdateCommand.Parameters(41).Value = CType(Original_keyFlat,Boolean)
            If (Original_Title Is Nothing) Then
                Me.Adapter.UpdateCommand.Parameters(42).Value = CType(1,Object)
                Me.Adapter.UpdateCommand.Parameters(43).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.UpdateCommand.Parameters(42).Value = CType(0,Object)
                Me.Adapter.UpdateCommand.Parameters(43).Value = CType(Original_Title,String)
            End If
            Me.Adapter.UpdateCommand.Parameters(44).Value = CType(Original_TransVal,Integer)
            If (Original_CapoKey Is Nothing) Then
                Me.Adapter.UpdateCommand.Parameters(45).Value = CType(1,Object)
                Me.Adapter.UpdateCommand.Parameters(46).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.UpdateCommand.Parameters(45).Value = CType(0,Object)
                Me.Adapter.UpdateCommand.Parameters(46).Value = CType(Original_CapoKey,String)
            End If
            If (Original_DisplayCapo.HasValue = true) Then
                Me.Adapter.UpdateCommand.Parameters(47).Value = CType(0,Object)
                Me.Adapter.UpdateCommand.Parameters(48).Value = CType(Original_DisplayCapo.Value,Boolean)
            Else
                Me.Adapter.UpdateCommand.Parameters(47).Value = CType(1,Object)
                Me.Adapter.UpdateCommand.Parameters(48).Value = Global.System.DBNull.Value
            End If
            Dim previousConnectionState As Global.System.Data.ConnectionState = Me.Adapter.UpdateCommand.Connection.State
            If ((Me.Adapter.UpdateCommand.Connection.State And Global.System.Data.ConnectionState.Open)  _
                        <> Global.System.Data.ConnectionState.Open) Then
                Me.Adapter.UpdateCommand.Connection.Open
            End If
            Try 
                Dim returnValue As Integer = Me.Adapter.UpdateCommand.ExecuteNonQuery
                Return returnValue
            Finally
                If (previousConnectionState = Global.System.Data.ConnectionState.Closed) Then
                    Me.Adapter.UpdateCommand.Connection.Close
                End If
            End Try
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"),  _
         Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter"),  _
         Global.System.ComponentModel.DataObjectMethodAttribute(Global.System.ComponentModel.DataObjectMethodType.Update, true)>  _
        Public Overloads Overridable Function Update(ByVal SongID As Integer, ByVal SongKey As String, ByVal UseImage As Boolean, ByVal Notes As String, ByVal FSize As Global.System.Nullable(Of Integer), ByVal ImgtoPage As Global.System.Nullable(Of Integer), ByVal CreateDate As Global.System.Nullable(Of Date), ByVal LyricsFile As String, ByVal DefaultDisplay As Global.System.Nullable(Of Integer), ByVal SongType As Integer, ByVal Background As String, ByVal PowerPointPath As String, ByVal SongFile As String, ByVal keyFlat As Boolean, ByVal Title As String, ByVal TransVal As Integer, ByVal CapoKey As String, ByVal DisplayCapo As Global.System.Nullable(Of Boolean), ByVal Original_PLID As Integer, ByVal Original_SongID As Integer, ByVal Original_SongKey As String, ByVal Original_UseImage As Boolean, ByVal Original_Notes As String, ByVal Original_FSize As Global.System.Nullable(Of Integer), ByVal Original_ImgtoPage As Global.System.Nullable(Of Integer), ByVal Original_CreateDate As Global.System.Nullable(Of Date), ByVal Original_DefaultDisplay As Global.System.Nullable(Of Integer), ByVal Original_SongType As Integer, ByVal Original_Background As String, ByVal Original_posn As Integer, ByVal Original_PowerPointPath As String, ByVal Original_keyFlat As Boolean, ByVal Original_Title As String, ByVal Original_TransVal As Integer, ByVal Original_CapoKey As String, ByVal Original_DisplayCapo As Global.System.Nullable(Of Boolean)) As Integer
            Return Me.Update(Original_PLID, SongID, SongKey, UseImage, Notes, FSize, ImgtoPage, CreateDate, LyricsFile, DefaultDisplay, SongType, Background, Original_posn, PowerPointPath, SongFile, keyFlat, Title, TransVal, CapoKey, DisplayCapo, Original_PLID, Original_SongID, Original_SongKey, Original_UseImage, Original_Notes, Original_FSize, Original_ImgtoPage, Original_CreateDate, Original_DefaultDisplay, Original_SongType, Original_Background, Original_posn, Original_PowerPointPath, Original_keyFlat, Original_Title, Original_TransVal, Original_CapoKey, Original_DisplayCapo)
        End Function
    End Class
    
End Namespace
