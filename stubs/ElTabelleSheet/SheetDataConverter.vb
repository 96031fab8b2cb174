' Stand-in for the GrapeCity ElTabelleSheet grid, written from its callers in this program.
Imports System.Globalization

Namespace GrapeCity.Win.ElTabelleSheet
    ''' <summary>Reads a SheetData from its layout text (the format is described in SheetData.vb), as the .resx entries need.</summary>
    Friend Class SheetDataConverter
        Inherits TypeConverter

        Public Overrides Function CanConvertFrom(context As ITypeDescriptorContext, sourceType As Type) As Boolean
            Return sourceType Is GetType(String) OrElse MyBase.CanConvertFrom(context, sourceType)
        End Function

        Public Overrides Function ConvertFrom(context As ITypeDescriptorContext, culture As CultureInfo, value As Object) As Object
            If TypeOf value Is String Then Return SheetData.Parse(DirectCast(value, String))
            Return MyBase.ConvertFrom(context, culture, value)
        End Function
    End Class
End Namespace
