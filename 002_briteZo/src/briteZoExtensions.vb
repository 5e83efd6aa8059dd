Imports System.Runtime.CompilerServices
Imports fenmeVex

Namespace briteZoExtensions
    ''' <summary>
    ''' The framework's collections offer these lookups as get_ methods; VB callers use them by
    ''' their property names.
    ''' </summary>
    Public Module briteZoExtensions
        <Extension>
        Public Function ItemCopy(collection As talvilixDataViewCollection, id As String) As talvilixDataView
            Return collection.get_ItemCopy(id)
        End Function

        <Extension>
        Public Function ItemCopy(collection As talvilixDataFormCollection, id As String) As talvilixDataForm
            Return collection.get_ItemCopy(id)
        End Function

        <Extension>
        Public Function PresetToolbar(collection As cslToolbarCollection, presetType As talvilixToolbar.PresetTypes) As talvilixToolbar
            Return collection.get_PresetToolbar(presetType)
        End Function
    End Module
End Namespace
