' Texts of the message dialogs and the busy overlay. They are only shown to the user, so each holds
' its own name.

''' <summary>
''' Texts of the busy overlay.
''' </summary>
Public NotInheritable Class c_Please
    ''' <summary>
    ''' This class is Public, not Friend like the constant classes of the other files, so code
    ''' outside the assembly can also reach this overlay text.
    ''' </summary>
    Public Const EnableService As String = "EnableService"
End Class

''' <summary>
''' The data-object phrases of DataActionMsg.
''' </summary>
Public NotInheritable Class c_DataTypes
    ''' <summary>
    ''' Change also exists in c_OperTypes with the same value. Because the two sit in separate
    ''' classes, the class name keeps c_DataTypes.Change and c_OperTypes.Change apart.
    ''' </summary>
    Public Const Change As String = "Change"
    Public Const Changes As String = "Changes"
    Public Const Data As String = "Data"
    Public Const Document As String = "Document"
    Public Const Documents As String = "Documents"
    Public Const Information As String = "Information"
    ''' <summary>
    ''' The main window calls DataActionMsg with the enmDataTypes member of this name whenever the
    ''' grid has no rows, before Copy, Edit, Delete or a request.
    ''' </summary>
    Public Const NoAccessibleData As String = "NoAccessibleData"
    Public Const NoAccessibleInfo As String = "NoAccessibleInfo"
    Public Const NoAccessibleRecords As String = "NoAccessibleRecords"
    Public Const NoChange As String = "NoChange"
    Public Const NoChangedData As String = "NoChangedData"
    Public Const NoChanges As String = "NoChanges"
    ''' <summary>
    ''' Most phrases pair a positive form with a No- form, for example Record and NoRecord. The
    ''' three NoAccessible phrases, NoChangedData, NoInputData and RequiredInputData stand alone.
    ''' </summary>
    Public Const NoData As String = "NoData"
    Public Const NoDocument As String = "NoDocument"
    Public Const NoDocuments As String = "NoDocuments"
    Public Const NoInformation As String = "NoInformation"
    Public Const NoInputData As String = "NoInputData"
    Public Const NoQueries As String = "NoQueries"
    Public Const NoQuery As String = "NoQuery"
    Public Const NoRecord As String = "NoRecord"
    Public Const NoRecords As String = "NoRecords"
    Public Const NoReport As String = "NoReport"
    Public Const NoReports As String = "NoReports"
    Public Const NoTable As String = "NoTable"
    Public Const NoTables As String = "NoTables"
    Public Const Queries As String = "Queries"
    Public Const Query As String = "Query"
    Public Const Record As String = "Record"
    Public Const Records As String = "Records"
    Public Const Report As String = "Report"
    Public Const Reports As String = "Reports"
    Public Const RequiredInputData As String = "RequiredInputData"
    Public Const Table As String = "Table"
    Public Const Tables As String = "Tables"
End Class

''' <summary>
''' The operation phrases of DataActionMsg.
''' </summary>
Public NotInheritable Class c_OperTypes
    ''' <summary>
    ''' There are fifteen operations, each in three forms: the bare verb, the verb plus Data, and
    ''' the verb plus Record. That makes 45 constants in all, listed alphabetically by verb.
    ''' </summary>
    Public Const Add As String = "Add"
    Public Const AddData As String = "AddData"
    Public Const AddRecord As String = "AddRecord"
    Public Const Change As String = "Change"
    Public Const ChangeData As String = "ChangeData"
    Public Const ChangeRecord As String = "ChangeRecord"
    Public Const Copy As String = "Copy"
    Public Const CopyData As String = "CopyData"
    Public Const CopyRecord As String = "CopyRecord"
    Public Const Delete As String = "Delete"
    Public Const DeleteData As String = "DeleteData"
    Public Const DeleteRecord As String = "DeleteRecord"
    Public Const Done As String = "Done"
    Public Const DoneData As String = "DoneData"
    Public Const DoneRecord As String = "DoneRecord"
    Public Const Edit As String = "Edit"
    Public Const EditData As String = "EditData"
    Public Const EditRecord As String = "EditRecord"
    Public Const Execute As String = "Execute"
    Public Const ExecuteData As String = "ExecuteData"
    Public Const ExecuteRecord As String = "ExecuteRecord"
    Public Const Input As String = "Input"
    Public Const InputData As String = "InputData"
    Public Const InputRecord As String = "InputRecord"
    Public Const Load As String = "Load"
    Public Const LoadData As String = "LoadData"
    Public Const LoadRecord As String = "LoadRecord"
    Public Const Read As String = "Read"
    Public Const ReadData As String = "ReadData"
    Public Const ReadRecord As String = "ReadRecord"
    Public Const Refresh As String = "Refresh"
    Public Const RefreshData As String = "RefreshData"
    Public Const RefreshRecord As String = "RefreshRecord"
    Public Const Rename As String = "Rename"
    Public Const RenameData As String = "RenameData"
    Public Const RenameRecord As String = "RenameRecord"
    Public Const Save As String = "Save"
    Public Const SaveData As String = "SaveData"
    Public Const SaveRecord As String = "SaveRecord"
    Public Const Seek As String = "Seek"
    Public Const SeekData As String = "SeekData"
    Public Const SeekRecord As String = "SeekRecord"
    Public Const Write As String = "Write"
    Public Const WriteData As String = "WriteData"
    Public Const WriteRecord As String = "WriteRecord"
End Class

''' <summary>
''' The result suffixes of DataActionMsg.
''' </summary>
Public NotInheritable Class c_DataActionMsg
    ''' <summary>
    ''' There are only two outcomes, a success suffix and a not-saved suffix. The main window passes
    ''' enmSuccess.YES after a delete succeeds and enmSuccess.NO when it fails.
    ''' </summary>
    Public Const HasSuccess As String = "HasSuccess"
    Public Const NotSaved As String = "NotSaved"
End Class

''' <summary>
''' The pieces of the EHandler error text.
''' </summary>
Public NotInheritable Class c_EHandler
    ''' <summary>
    ''' And_ carries an underscore because And is a reserved word in Visual Basic. A member named
    ''' And would have to be written [And].
    ''' </summary>
    Public Const And_ As String = "And_"
    Public Const ButError As String = "ButError"
    Public Const ButIn As String = "ButIn"
    ''' <summary>
    ''' Several pieces repeat a stem with Error or Exception added, for example ButSystem,
    ''' ButSystemError and ButSystemException, so each combination is a constant of its own.
    ''' </summary>
    Public Const ButSystem As String = "ButSystem"
    Public Const ButSystemError As String = "ButSystemError"
    Public Const ButSystemException As String = "ButSystemException"
    Public Const CallProcThrow As String = "CallProcThrow"
    Public Const Owner As String = "Owner"
    Public Const OwnerError As String = "OwnerError"
    Public Const SystemError As String = "SystemError"
    Public Const SystemException As String = "SystemException"
End Class

''' <summary>
''' Texts of f_810_Information's hold-time prompt.
''' </summary>
Public Module c_Info
    ''' <summary>
    ''' This is a Module, unlike every class above, so its members are visible without qualification
    ''' anywhere in the project. The c_Info_ prefix keeps those unqualified names distinct.
    ''' </summary>
    Public Const c_Info_PrimaDiChiudere As String = "c_Info_PrimaDiChiudere"
    Public Const c_Info_Secondi As String = "c_Info_Secondi"
    Public Const c_Info_Sec As String = "c_Info_Sec"
End Module
