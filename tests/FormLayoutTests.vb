Imports System.Globalization
Imports System.Reflection
Imports System.Resources

''' <summary>
''' The layouts in the forms' .resx files (006 and 008): every form whose resources place its
''' controls opens with no two named controls of one container on top of each other.
''' </summary>
Public Class FormLayoutTests

    Private Shared Function HasLayout(ByVal t As Type) As Boolean
        If t.IsAbstract OrElse Not GetType(Form).IsAssignableFrom(t) OrElse t.GetConstructor(Type.EmptyTypes) Is Nothing Then Return False
        If t.Assembly.GetManifestResourceInfo(t.FullName & ".resources") Is Nothing Then Return False
        Dim entries As ResourceSet = New ResourceManager(t).GetResourceSet(CultureInfo.InvariantCulture, True, False)
        Return entries.Cast(Of DictionaryEntry)().Any(Function(e) CStr(e.Key).EndsWith(".Location"))
    End Function

    ' The named controls of each container (a tab control's pages share its area) that overlap.
    Private Shared Sub FindOverlaps(ByVal container As Control, ByVal path As String, ByVal found As List(Of String))
        container.PerformLayout()
        Dim named As List(Of Control) = container.Controls.Cast(Of Control)().Where(Function(c) c.Name <> "").ToList()
        If Not TypeOf container Is TabControl Then
            For i As Integer = 0 To named.Count - 1
                For j As Integer = i + 1 To named.Count - 1
                    If named(i).Bounds.IntersectsWith(named(j).Bounds) Then found.Add(path & ": " & named(i).Name & " / " & named(j).Name)
                Next
            Next
        End If
        For Each child As Control In container.Controls
            FindOverlaps(child, path & "/" & child.Name, found)
        Next
    End Sub

    <Fact>
    Public Sub EveryLaidOutFormKeepsItsControlsApart()
        Dim forms As List(Of Type) = {GetType(App.Settings.LoginForm), GetType(Reports.LoginForm2)}.
            SelectMany(Function(t) t.Assembly.GetTypes()).Where(AddressOf HasLayout).ToList()
        Dim found As New List(Of String)
        NewDayTests.FormsOpenedBy(
            Sub()
                For Each t As Type In forms
                    Using form As Form = CType(Activator.CreateInstance(t), Form)
                        FindOverlaps(form, t.Name, found)
                    End Using
                Next
            End Sub)
        Assert.True(forms.Count > 200, forms.Count.ToString())
        Assert.Empty(found)
    End Sub

End Class
