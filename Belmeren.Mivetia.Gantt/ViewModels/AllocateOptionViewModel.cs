/*
 * A dialog view model holding two check options, IsDeliver and IsReceipt, and the dialog's
 * outcome. Initialize turns IsDeliver on. The Allocate and Cancel commands each raise a window
 * close message under the key "Close", then record OK or Cancel in DialogResult for the caller to
 * read. If the window is closed any other way, DialogResult keeps its default of
 * MessageBoxResult.None.
 */
using System.Windows;
using Livet;
using Livet.Commands;
using Livet.Messaging;
using Livet.Messaging.Windows;

using Belmeren.Mivetia.Gantt.Models;
using Belmeren.Mivetia.Windows;

namespace Belmeren.Mivetia.Gantt.ViewModels
{
    public sealed class AllocateOptionViewModel : ViewModel
    {
        #region DialogResult変更通知プロパティ
        private MessageBoxResult _DialogResult;

        public MessageBoxResult DialogResult
        {
            get
            { return _DialogResult; }
            set
            {
                // Returning on an equal value keeps PropertyChanged from firing when a binding
                // writes back the same value; the other two setters follow the same rule.
                if (_DialogResult == value)
                    return;
                _DialogResult = value;
                RaisePropertyChanged("DialogResult");
            }
        }
        #endregion


        #region IsDeliver変更通知プロパティ
        private bool _IsDeliver;

        public bool IsDeliver
        {
            get
            { return _IsDeliver; }
            set
            {
                if (_IsDeliver == value)
                    return;
                _IsDeliver = value;
                RaisePropertyChanged("IsDeliver");
            }
        }
        #endregion

        #region IsReceipt変更通知プロパティ
        private bool _IsReceipt;

        public bool IsReceipt
        {
            get
            { return _IsReceipt; }
            set
            {
                if (_IsReceipt == value)
                    return;
                _IsReceipt = value;
                RaisePropertyChanged("IsReceipt");
            }
        }
        #endregion

        #region AllocateCommand
        private ViewModelCommand _AllocateCommand;

        /// <summary>
        /// Created on first read and then cached, so every binding gets the same command instance.
        /// </summary>
        public ViewModelCommand AllocateCommand
        {
            get
            {
                if (_AllocateCommand == null)
                    _AllocateCommand = new ViewModelCommand(Allocate);
                return _AllocateCommand;
            }
        }

        public void Allocate()
        {
            // This only shuts the dialog if the view has a window action trigger listening for the
            // message key "Close".
            Messenger.Raise(new WindowActionMessage(WindowAction.Close, "Close"));

            DialogResult = MessageBoxResult.OK;
        }
        #endregion

        #region CancelCommand
        private ViewModelCommand _CancelCommand;

        public ViewModelCommand CancelCommand
        {
            get
            {
                if (_CancelCommand == null)
                    _CancelCommand = new ViewModelCommand(Cancel);
                return _CancelCommand;
            }
        }

        public void Cancel()
        {
            Messenger.Raise(new WindowActionMessage(WindowAction.Close, "Close"));

            DialogResult = MessageBoxResult.Cancel;
        }
        #endregion

        /// <summary>
        /// Only IsDeliver is set; IsReceipt stays false, so the dialog opens with just the first
        /// option checked.
        /// </summary>
        public void Initialize()
        {

            IsDeliver = true;
        }
    }
}
