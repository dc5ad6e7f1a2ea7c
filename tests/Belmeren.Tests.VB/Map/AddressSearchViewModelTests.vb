Imports System.Runtime.Serialization
Imports Belmeren.dss.Map
Imports Xunit

Namespace Map

    <Collection("Map")>
    Public Class AddressSearchViewModelTests

        ''' <summary>
        ''' The constructor only sets the WPF wait cursor (Mouse, which Mono does not have) and the
        ''' working flags, so the view model is made without it.
        ''' </summary>
        Private Shared Function CreateViewModel() As AddressSearchViewModel
            Dim viewModel = DirectCast(FormatterServices.GetUninitializedObject(GetType(AddressSearchViewModel)), AddressSearchViewModel)
            viewModel.OperatorInfo = CreateOperator()
            viewModel.Addresses = viewModel.CreatePrefectures()
            Return viewModel
        End Function

        ''' <summary>
        ''' Searching an address loads each level below its prefecture from the map server and
        ''' selects the deepest one found.
        ''' </summary>
        <Fact>
        Public Sub SearchSelectsTheAddress()
            Dim viewModel = CreateViewModel()

            viewModel.SearchAddresses("東京都千代田区丸の内1-9-1")

            Assert.Equal("東京都千代田区丸の内", viewModel.SelectedAddress.FullName)
            Dim tokyo = viewModel.Addresses.Single(Function(a) a.Name = "東京都")
            Assert.True(tokyo.IsExpnaded)
            Assert.Contains(tokyo.Children, Function(a) a.Name = "港区")
        End Sub

        ''' <summary>
        ''' A city with one ward checked and one ward only partly checked is undecided, not checked.
        ''' </summary>
        <Fact>
        Public Sub ACityWithAPartlyCheckedWardIsUndecided()
            Dim marunouchi As New Address("丸の内")
            Dim chiyoda As New Address("千代田区") With {.Children = New System.Collections.ObjectModel.ObservableCollection(Of Address) From {marunouchi, New Address("大手町")}}
            Dim minato As New Address("港区")
            Dim city As New Address("東京都") With {.Children = New System.Collections.ObjectModel.ObservableCollection(Of Address) From {minato, chiyoda}}

            minato.IsChecked = True
            marunouchi.IsChecked = True

            Assert.Null(chiyoda.IsChecked)
            Assert.Null(city.IsChecked)
        End Sub

    End Class

End Namespace
