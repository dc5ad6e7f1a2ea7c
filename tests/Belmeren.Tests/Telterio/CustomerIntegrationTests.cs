using System;
using System.Linq;
using Belmeren.Mivetia.Telterio;
using Xunit;
using static Belmeren.Tests.Delivery.DeliveryTesting;
using static Belmeren.Tests.Telterio.TelterioTesting;

namespace Belmeren.Tests.Telterio
{
    /// <summary>
    /// The prefix set window, which the import window's option button opens. Its save and delete buttons save and
    /// delete the sets the grid shows (PrefixParties.Update and Delete; the grid is WPF, which Mono lacks).
    /// </summary>
    [Collection("Database")]
    public class CustomerIntegrationTests
    {
        public CustomerIntegrationTests()
        {
            TelterioTesting.Prepare();
            Execute("delete from m_prefix_party where prefix_code like 'TLU-%'");
        }

        /// <summary>
        /// The import window's option button opens the window (message "OptionCommand") with the operator; shown,
        /// the window lists the sets and the settings; a set is added from four codes.
        /// </summary>
        [Fact]
        public void OpenedFromTheImportWindowItListsTheSetsAndTheSettingsAndAddsASetFromFourCodes()
        {
            var importWindow = new MelbefenGenerateViewModel { OperatorInfo = SignedIn };
            CustomerIntegrationViewModel viewModel = null;
            Action<Livet.Messaging.InteractionMessage> window = message =>
            {
                var transition = message as Livet.Messaging.TransitionMessage;
                if (transition != null && transition.MessageKey == "OptionCommand")
                {
                    viewModel = (CustomerIntegrationViewModel)transition.TransitionViewModel;
                    viewModel.Initialize();
                }
            };
            Messaging.Listen(importWindow.Messenger, window);
            importWindow.OptionCommand.Execute();
            GC.KeepAlive(window);
            Assert.Same(SignedIn, viewModel.OperatorInfo);

            var set = viewModel.PrefixParties.Single(p => p.PrefixCode == "TLT-");
            Assert.Equal(ClientCode, set.ClientCode);
            Assert.Equal(ReceiptCode, set.ReceiptCode);
            Assert.Equal(AccountCode, set.AccountCode);
            Assert.Equal(ClientCode, viewModel.RepresentativeCode);
            Assert.Equal(PatternId, viewModel.SelectedPatternInfo.Id);

            viewModel.NewPrefixCode = "TLU-";
            viewModel.NewClientCode = ClientCode;
            viewModel.NewReceiptCode = ReceiptCode;
            Assert.False(viewModel.AddCommand.CanExecute);
            viewModel.NewAccountCode = AccountCode;
            Assert.True(viewModel.AddCommand.CanExecute);
            viewModel.AddCommand.Execute();

            var added = viewModel.PrefixParties.Single(p => p.PrefixCode == "TLU-");
            Assert.Equal(0, added.Id);
            Assert.Equal(AccountCode, added.AccountCode);
            Assert.Equal(string.Empty, viewModel.NewPrefixCode);
            Assert.False(viewModel.AddCommand.CanExecute);
        }

        /// <summary>
        /// Saving resolves a new set's codes to customers and stores it; a prefix stored before keeps its client and
        /// takes the new receipt and account; an unknown code stores nothing.
        /// </summary>
        [Fact]
        public void SavingResolvesTheCodesAndAPrefixKeepsItsClient()
        {
            var added = new PrefixParty { PrefixCode = "TLU-1", ClientCode = ClientCode, ReceiptCode = ReceiptCode, AccountCode = AccountCode };
            Assert.Equal(1, PrefixParties.Update(new[] { added }, SignedIn.OperatorId));
            Assert.NotEqual(0, added.Id);
            var stored = PrefixParty.Create("TLU-1");
            Assert.Equal(ClientId, stored.ClientId);
            Assert.Equal(ReceiptId, stored.ReceiptId);

            var again = new PrefixParty { PrefixCode = "TLU-1", ClientCode = AccountCode, ReceiptCode = AccountCode, AccountCode = ClientCode, Note = "変更" };
            Assert.Equal(1, PrefixParties.Update(new[] { again }, SignedIn.OperatorId));
            Assert.Equal(added.Id, again.Id);
            stored = PrefixParty.Create("TLU-1");
            Assert.Equal(ClientId, stored.ClientId);
            Assert.Equal(AccountId, stored.ReceiptId);
            Assert.Equal(ClientId, stored.AccountId);
            Assert.Equal("変更", stored.Note);

            var good = new PrefixParty { PrefixCode = "TLU-2", ClientCode = ClientCode, ReceiptCode = ReceiptCode, AccountCode = AccountCode };
            var bad = new PrefixParty { PrefixCode = "TLU-3", ClientCode = "NOSUCH", ReceiptCode = ReceiptCode, AccountCode = AccountCode };
            Assert.Throws<InvalidOperationException>(() => PrefixParties.Update(new[] { good, bad }, SignedIn.OperatorId));
            Assert.Null(PrefixParty.Create("TLU-2"));
        }

        /// <summary>Deleting removes the checked sets only.</summary>
        [Fact]
        public void DeletingRemovesTheCheckedSets()
        {
            var first = new PrefixParty { PrefixCode = "TLU-4", ClientId = ClientId, ReceiptId = ReceiptId, AccountId = AccountId };
            var second = new PrefixParty { PrefixCode = "TLU-5", ClientId = ClientId, ReceiptId = ReceiptId, AccountId = AccountId };
            PrefixParties.Update(new[] { first, second }, SignedIn.OperatorId);
            first.IsChecked = true;

            Assert.Equal(1, PrefixParties.Delete(new[] { first, second }, SignedIn.OperatorId));

            Assert.Null(PrefixParty.Create("TLU-4"));
            Assert.NotNull(PrefixParty.Create("TLU-5"));
        }
    }
}
