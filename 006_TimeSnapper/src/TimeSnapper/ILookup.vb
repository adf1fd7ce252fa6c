Namespace TimeSnapper
''' <summary>
''' Source of the lookup values and field definitions of the flag's six text fields (LookupDocReader.vb).
''' </summary>
Interface ILookup
    Function Lookup(ByVal queryNum As Integer, ByVal flagInfo As TimeSnapperPluginAPI.Flag) As DataSet
    Function Lookup(ByVal tfi As TextFieldInfo, ByVal flagInfo As TimeSnapperPluginAPI.Flag) As DataSet
    Function GetTextFieldInfo(ByVal textfieldNumber As Integer) As TextFieldInfo
End Interface
End Namespace
