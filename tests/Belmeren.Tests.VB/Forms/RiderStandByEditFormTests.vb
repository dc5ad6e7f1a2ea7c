Imports System.Windows.Forms
Imports Belmeren.dss.Business
Imports Belmeren.Tools.Controls2
Imports Xunit
Namespace Forms

    ''' <summary>
    ''' Test classes in the Database collection run one at a time, since they share one database;
    ''' xUnit runs only separate collections in parallel.
    ''' </summary>
    <Collection("Database")>
    Public Class RiderStandByEditFormTests

        Public Sub New()
            ' xUnit makes a new instance for each test, so Prepare runs before every test.
            Prepare()
        End Sub

        <Fact>
        Public Sub RegisteringAStandbyPlaceAddsItToTheList()
            Dim name = Unique("待機")
            Open(New RiderStandByEditForm(), Sub(form)
                Find(Of ExGcTextBox)(form, "ctxtStandbyLocate").Text = name
                ' The order number is typed as a full-width digit; the assertion below expects it
                ' stored as the integer 7.
                Find(Of ExGcTextBox)(form, "ctxtOrderNo").Text = "７"

                Answering(Sub() Find(Of Button)(form, "cbtnRegist").PerformClick(), DialogResult.Yes)

                ' Only rows with sakujo_flg 0 count as registered, so a deleted row of the same
                ' name cannot satisfy this check.
                Assert.Equal(7, CInt(Scalar("select order_no from m_rider_standby where standby_locate = @p0 and sakujo_flg = 0", name)))
                Answering(Sub() form.Close(), DialogResult.Yes)
            End Sub)
        End Sub

        <Fact>
        Public Sub AStandbyPlaceOfTheSameNameIsRefused()
            Dim name = Unique("待機")
            Execute("insert into m_rider_standby (standby_locate, order_no, sakujo_flg) values (@p0, 1, 0)", name)
            Open(New RiderStandByEditForm(), Sub(form)
                Find(Of ExGcTextBox)(form, "ctxtStandbyLocate").Text = name

                Dim captions = Answering(Sub() Find(Of Button)(form, "cbtnRegist").PerformClick(), DialogResult.OK)

                Assert.Equal({Belmeren.Tools.Utilities.Message.Caption.ErrorRegister}, captions)
                ' The count ignores sakujo_flg: exactly the one seeded row must exist, so the
                ' refused registration wrote nothing.
                Assert.Equal(1, CInt(Scalar("select count(*) from m_rider_standby where standby_locate = @p0", name)))
                Answering(Sub() form.Close(), DialogResult.Yes)
            End Sub)
        End Sub

    End Class

End Namespace
