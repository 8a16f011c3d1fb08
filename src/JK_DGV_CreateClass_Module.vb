' Two grid helpers. The first rebuilds a grid's wrapper object around a new column set. It removes
' the header and footer child controls, clears the columns, then builds a fresh JKDGV_Class that
' reuses the old instance's edit flag, filter controls and buttons before showing columns. The
' second emits a run-only class at runtime through Reflection.Emit. It turns each dictionary entry
' into a private backing field and public get and set methods bound to a property, then finalises
' the type.
Imports System.Reflection
Imports System.Reflection.Emit

Public Module JK_DGV_CreateClass_Module
    Public Function JK_DGV_Zmien_Zestaw_Kolumn(ByRef JKDGV As JKDGV_Class, ByRef DGV As DataGridView, ByRef Nowy_Zestaw_Kolumn As JKDGV_Class.Kolumny_Class, Nowy_DataSource_From As String) As JKDGV_Class
        ' The loop runs backwards because removing a control shifts the indexes of those after it.
        ' A forward loop would skip the control that follows each removal.
        For i As Integer = DGV.Controls.Count - 1 To 0 Step -1
            Dim c As Control = DGV.Controls(i)
            If c.Name = DGV.Name & "JKDGV_Header" Or c.Name = DGV.Name & "JKDGV_Footer" Then DGV.Controls.Remove(c)
        Next
        DGV.Columns.Clear()
        ' The arguments are evaluated before the assignment, so the old instance's settings are
        ' read first. The caller's ByRef variable then points to the new instance, which is also
        ' returned.
        JKDGV = New JKDGV_Class(DGV, Nowy_Zestaw_Kolumn, JKDGV._Czy_EditOnGrid, JKDGV._Filtruj_Button, JKDGV._Filtruj_Button_Kasuj, JKDGV._Filtruj_TextBox, JKDGV._Filtruj_CheckBox_Autoszukanie, JKDGV._Odswiez_Button, True, JKDGV._Dodaj_Button, JKDGV._Duplikuj_Button, JKDGV._Edytuj_Button, JKDGV._Kasuj_Button, JKDGV._Kasuj_Zaznaczone_Button, JKDGV_Class.DataSource_Type_Enum.SQLDataTable, Nothing, Nowy_DataSource_From, "", "", False, -1, Nothing, Nothing)
        JKDGV.Kolumny_Do_Pokazania(True, True)
        JKDGV.Pokaz_Domylne_Kolumny()
        Return JKDGV
    End Function

    Public Function JK_DGV_CreateClass(className As String, properties As Dictionary(Of String, Type)) As Type
        ' Tworzenie dynamicznego assembly i modułu
        Dim appDomain As AppDomain = AppDomain.CurrentDomain
        Dim assemblyName As New AssemblyName("MyAssembly")
        ' Each call defines a separate dynamic assembly named MyAssembly with Run access. Types
        ' from repeated calls therefore live in different assemblies even when className is the
        ' same, and they cannot be saved to disk.
        Dim assemblyBuilder As AssemblyBuilder = appDomain.DefineDynamicAssembly(assemblyName, AssemblyBuilderAccess.Run)
        Dim moduleBuilder As ModuleBuilder = assemblyBuilder.DefineDynamicModule("MyModule")
        ' Definiowanie nowego typu (klasy)
        Dim typeBuilder As TypeBuilder = moduleBuilder.DefineType(className, TypeAttributes.Public)
        ' Dodawanie konstruktorów (domyślnego konstruktora)
        typeBuilder.DefineDefaultConstructor(MethodAttributes.Public)
        ' Dodawanie pól i właściwości
        For Each entry As KeyValuePair(Of String, Type) In properties
            Dim propName As String = entry.Key
            Dim propType As Type = entry.Value
            ' Definiowanie właściwości (Get / Set)
            Dim propertyBuilder As PropertyBuilder = typeBuilder.DefineProperty(propName, PropertyAttributes.HasDefault, propType, Nothing)
            ' Definiowanie pól prywatnych
            Dim fieldBuilder As FieldBuilder = typeBuilder.DefineField("_" & propName, propType, FieldAttributes.Private)
            ' Metoda Get
            Dim getMethodBuilder As MethodBuilder = typeBuilder.DefineMethod("get_" & propName, MethodAttributes.Public Or MethodAttributes.SpecialName Or
                                                                MethodAttributes.HideBySig Or MethodAttributes.Family Or MethodAttributes.FamANDAssem, propType, Type.EmptyTypes)
            Dim ilGen As ILGenerator = getMethodBuilder.GetILGenerator()
            ' Getter IL: load the instance, read its backing field, and return that value.
            ilGen.Emit(OpCodes.Ldarg_0)
            ilGen.Emit(OpCodes.Ldfld, fieldBuilder)
            ilGen.Emit(OpCodes.Ret)
            ' Metoda Set
            Dim setMethodBuilder As MethodBuilder = typeBuilder.DefineMethod("set_" & propName, MethodAttributes.Public Or MethodAttributes.SpecialName Or
                                                                MethodAttributes.HideBySig Or MethodAttributes.Family Or MethodAttributes.FamANDAssem, Nothing, New Type() {propType})
            Dim ilGen2 As ILGenerator = setMethodBuilder.GetILGenerator()
            ' Setter IL: load the instance and the incoming value, store the value into the field,
            ' and return.
            ilGen2.Emit(OpCodes.Ldarg_0)
            ilGen2.Emit(OpCodes.Ldarg_1)
            ilGen2.Emit(OpCodes.Stfld, fieldBuilder)
            ilGen2.Emit(OpCodes.Ret)
            ' Powiązanie Get i Set z właściwością
            propertyBuilder.SetGetMethod(getMethodBuilder)
            propertyBuilder.SetSetMethod(setMethodBuilder)
        Next
        ' Tworzenie typu (klasy)
        Dim dynamicType As Type = typeBuilder.CreateType()
        Return dynamicType
    End Function


End Module
