' Fetches every variant variable through the Authorit variable service and indexes each one by
' VariableId into three caller-owned dictionaries: the full objects, their names, and the names of
' the variables that are not file objects.
Imports System.Collections.Generic
Imports AuthorIT.API.Services
Imports AuthorIT.API.Dto

Module VariablesAndVariants

    Sub GetLibraryVariantVariables(ByRef variableService As AuthorIT.API.Services.Variable, ByRef LibraryVariables As Dictionary(Of Integer, AuthorIT.API.Dto.Variable),
                               ByRef LibraryVariablesList As Dictionary(Of Integer, String), ByRef LibraryVariablesExlFileObjectsList As Dictionary(Of Integer, String))
        WriteLogDebug(2, "Getting all variables...")

        Dim varList As List(Of AuthorIT.API.Dto.Variable) = variableService.GetAllVariants()
        Dim var As AuthorIT.API.Dto.Variable

        ' Only this dictionary is cleared, so the other two must arrive empty, because
        ' Dictionary.Add throws when a VariableId is already present.
        LibraryVariables.Clear()
        For Each var In varList
            WriteLogDebug(2, "Adding variable: " + var.Name)
            WriteLogDebug(2, "Multi?: " + CStr(var.IsMultiSelect))
            LibraryVariables.Add(var.VariableId, var)
            LibraryVariablesList.Add(var.VariableId, var.Name)

            ' Variables that are not file objects also go into the third dictionary, while file
            ' objects appear only in the first two.
            If var.VariableType <> VariableType.FileObject Then
                LibraryVariablesExlFileObjectsList.Add(var.VariableId, var.Name)
            End If

        Next
    End Sub

End Module
