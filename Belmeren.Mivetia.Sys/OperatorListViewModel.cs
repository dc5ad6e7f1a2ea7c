/*
 * View model for the operator list: it loads the operators once as OriginOperators and gives the
 * view a deep copy, Operators, to edit. Setting ActiveOperator attaches a weak listener to that
 * operator's Name, which records an error and shows a message when the name becomes empty. The
 * update command is enabled only while Error equals the empty string. Update saves the edited
 * collection after confirmation and then makes it the new origin.
 */
using System.Collections.ObjectModel;
using Livet.Commands;
using Livet.EventListeners.WeakEvents;
using Livet.Messaging;
using Belmeren.dss.Business;
using Belmeren.Mivetia.Windows;
using System.Windows;
using Belmeren.dss.Forms2;
using Belmeren.Tools.Utilities;
using Belmeren.Database;

namespace Belmeren.Mivetia.Sys
{
    public sealed class OperatorListViewModel : BaseViewModel
    {
		#region プロパティ

		// ActiveOperator

		Operator _ActiveOperator;

		PropertyChangedWeakEventListener _ActiveOperatorListener;

		/// <summary>
		/// ActiveOperatorを取得・設定します。
		/// </summary>
		public Operator ActiveOperator
		{
			get
			{
				return _ActiveOperator;
			}
			set
			{
				// The previous operator's listener is removed and disposed first, so at most one
				// listener is live; assigning the same operator again rebuilds it.
				if ( _ActiveOperatorListener != null )
				{
					CompositeDisposable.Remove( _ActiveOperatorListener );
					_ActiveOperatorListener.Dispose();
					_ActiveOperatorListener = null;
				}

				_ActiveOperator = value;

				RaisePropertyChanged( "ActiveOperator" );

				if ( _ActiveOperator != null )
				{
					var listener = new PropertyChangedWeakEventListener( _ActiveOperator );
					// Only Name changes are watched; clearing the name to "" stores the error text
					// and shows it, and any non-empty name sets the entry to null rather than
					// removing it.
					listener.Add( "Name", ( sender, e ) =>
					{
						if ( string.IsNullOrEmpty( _ActiveOperator.Name ) )
						{
							_errors[ "ActiveOperator" ] = "オペレーター名は空にできません。";
							Messenger.Raise( new InformationMessage( _errors[ "ActiveOperator" ],
								"オペレーター一覧", MessageBoxImage.None, "MessageBox" ) );
						}
						else
						{
							_errors[ "ActiveOperator" ] = null;
						}
						UpdateCommand.RaiseCanExecuteChanged();
					} );
					// Adding the listener to CompositeDisposable means it is disposed along with
					// the view model.
					CompositeDisposable.Add( listener );
					_ActiveOperatorListener = listener;
				}
			}
		}

		// Operators

		ObservableCollection<Operator> _Operators;

		/// <summary>
		/// Operatorsを取得・設定します。
		/// </summary>
		public ObservableCollection<Operator> Operators
		{
			get
			{
				return _Operators;
			}
			set
			{
				if (Equals(_Operators, value))
					return;

				_Operators = value;

				RaisePropertyChanged( "Operators" );
			}
		}

		// OriginOperators

		ObservableCollection<Operator> _OriginOperators;

		/// <summary>
		/// OriginOperatorsを取得・設定します。
		/// </summary>
		public ObservableCollection<Operator> OriginOperators
		{
			get
			{
				return _OriginOperators;
			}
			private set
			{
				if (Equals(_OriginOperators, value))
					return;

				_OriginOperators = value;

				RaisePropertyChanged( "OriginOperators" );
			}
		}

		// UpdateCommand

		ViewModelCommand _UpdateCommand;

		/// <summary>
		/// UpdateCommandを取得・設定します。
		/// </summary>
		public ViewModelCommand UpdateCommand
		{
			get
			{
				if ( _UpdateCommand == null )
					_UpdateCommand = new ViewModelCommand( Update, CanUpdate );

				return _UpdateCommand;
			}
		}

		#endregion

		#region メソッド

		public OperatorListViewModel()
		{
			if (!SystemInfo.HasInstance)
				return;

            // The first flag is true here, unlike in the authorities view.
            OriginOperators = dss.Business.Operators.Create(true,false );
            // DeepCopy keeps edits made in Operators apart from the loaded OriginOperators.
            Operators = CommonModule.DeepCopy( OriginOperators );
		}

		bool CanUpdate()
		{
			return Error == "";
		}

		void Update()
		{
			var message = new ConfirmationMessage(

				"更新しますか?",
				"オペレーター一覧",
				MessageBoxImage.None,
				MessageBoxButton.YesNo,
				MessageBoxResult.No,
				"ConfirmBox" );

			Messenger.Raise( message );
			// Only an explicit No cancels; a response with no value goes on to save.
			if ( message.Response.HasValue && !message.Response.Value )
				return;

			// 更新

			dss.Business.Operators.Update( Operators, OperatorInfo );
			// After this line, OriginOperators and Operators refer to the same collection object.
			OriginOperators = Operators;
			Messenger.Raise( new InformationMessage( "オペレーターの一覧を更新しました。",
				"オペレーター一覧", MessageBoxImage.None, "MessageBox" ) );
		}

		protected override void SetTitle()
		{
			// This title has no space before the dash; with division "A" and operator "B" it reads
			// "オペレーター一覧- [A - B]".
			if ( _OperatorInfo != null )
				Title = "オペレーター一覧"
		           + "- ["
		           + _OperatorInfo.DivisionName
		           + " - "
		           + _OperatorInfo.OperatorName
		           + "]";
		}

		#endregion
	}
}
