Imports System.ComponentModel
Imports System.Reflection
Imports System.Runtime.CompilerServices

Namespace Extensiones
    ''' <summary>
    ''' Funciones para el tratamiento de datos del tipo enumerado
    ''' </summary>
    Public Module EnumExtensions

        ''' <summary>
        ''' Devuelve la descripción de la enumeracion del tipo solicitado
        ''' <para>Si no posee la descripción, devolverá el Nombre del valor.</para>
        ''' </summary>
        ''' <param name="e">Valor de la enumeración original</param>
        ''' <param name="enumValue">Valor del que se quiere obtener la descripción</param>
        ''' <returns>Si se ha encontrado el DescriptionAttribute deseado, devolvera la descripcion, en caso
        ''' contrario, devolvera: enumValue.ToString()</returns>
        ''' <remarks></remarks>
        <Extension()>
        Public Function GetDescription(e As [Enum], enumValue As [Enum]) As String
            Dim internalType = enumValue.[GetType]()
            ' The field is looked up by the value's name. A value with no single member name, such
            ' as a combination of flags or an undefined number, finds no field.
            Dim member = internalType.GetField(enumValue.ToString())
            If (IsNothing(member)) Then
                ' In that case the result is an empty string, not enumValue.ToString().
                Return String.Empty
            End If
            ' Inherited attributes are ignored, and only the first DescriptionAttribute is used.
            Dim attributes = DirectCast(member.GetCustomAttributes(GetType(DescriptionAttribute), False), DescriptionAttribute())
            If (attributes IsNot Nothing AndAlso attributes.Length > 0) Then
                Return attributes(0).Description
            End If
            Return enumValue.ToString()
        End Function

        ''' <summary>
        ''' Devuelve una lista con las descripciones del tipo enumerado
        ''' <para>Si un valor no posee la descripción, devolverá el Nombre del valor.</para>
        ''' </summary>
        ''' <param name="e">Valor de la enumeración original</param>
        ''' <param name="enumType">Valor del tipo de enumeracion que se quiere obtener las descripciones</param>
        ''' <returns>Todas las descripciones en una lista, o Nothing si enumType es Nothing</returns>
        ''' <remarks></remarks>
        <Extension()>
        Public Function GetDescriptions(e As [Enum], enumType As Type) As List(Of String)
            If IsNothing(enumType) Then Return Nothing
            Dim dev = New List(Of String)()
            ' Enum.GetValues throws ArgumentException when enumType is not an enumeration. It
            ' returns the values sorted by their unsigned magnitude, not in declaration order.
            Dim enumValues As Array = [Enum].GetValues(enumType)
            For Each value In enumValues
                dev.Add(GetDescription(e, CType(value, [Enum])))
            Next
            Return dev
        End Function

        ''' <summary>
        ''' Devuelve la descripción del propio valor: e.GetDescription() es GetDescription(e, e).
        ''' </summary>
        <Extension()>
        Public Function GetDescription(e As [Enum]) As String
            Return GetDescription(e, e)
        End Function
    End Module
End Namespace
