Imports System.ComponentModel
Imports System.Reflection

Public Class C_UILanguage
    ''' <summary>
    ''' Applies the form's resources for the current UI culture to the form and to every component
    ''' it holds (controls, column headers, menu items), found by the names of the form's fields.
    ''' </summary>
    Public Sub _Main(ByVal frm As Form)
        Dim resources As New ComponentResourceManager(frm.GetType())
        For Each field As FieldInfo In frm.GetType().GetFields(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic)
            Dim component As IComponent = TryCast(field.GetValue(frm), IComponent)
            If component IsNot Nothing Then
                ' WithEvents fields are stored with a leading underscore.
                resources.ApplyResources(component, field.Name.TrimStart("_"c))
            End If
        Next
        resources.ApplyResources(frm, "$this")
    End Sub
End Class
