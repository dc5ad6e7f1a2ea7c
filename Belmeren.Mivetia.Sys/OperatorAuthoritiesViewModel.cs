/*
 * View model for operator authorities: when a SystemInfo instance exists, the constructor loads an
 * operator collection through the business layer, and the update command saves that whole
 * collection after a Yes/No confirmation. The command can run only while the collection is
 * non-null and holds at least one operator. SetTitle builds the window title from a fixed label
 * plus the current operator's division and name.
 */
using System.Collections.ObjectModel;
using System.Linq;
using System.Windows;
using Livet.Commands;
using Livet.Messaging;
using Belmeren.dss.Forms2;
using Belmeren.dss.Business;
using Belmeren.Mivetia.Windows;

namespace Belmeren.Mivetia.Sys
{
    public sealed class OperatorAuthoritiesViewModel : BaseViewModel
    {
		#region プロパティ

		// Operator

		Operator _Operator;

		/// <summary>
		/// Operatorを取得・設定します。
		/// </summary>
		public Operator Operator
		{
			get
			{
				return _Operator;
			}
			set
			{
				if (Equals(_Operator, value))
					return;

				_Operator = value;

				RaisePropertyChanged( "Operator" );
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

		// UpdateCommand

		ViewModelCommand _UpdateCommand;

		/// <summary>
		/// UpdateCommandを取得・設定します。
		/// </summary>
		public ViewModelCommand UpdateCommand
		{
			get
			{
				if (_UpdateCommand == null)
					_UpdateCommand = new ViewModelCommand( Update, CanUpdate );

				return _UpdateCommand;
			}
		}

		#endregion

		#region メソッド

		public OperatorAuthoritiesViewModel()
		{
			// Without a SystemInfo instance, Operators stays null, so CanUpdate returns false.
			if (!SystemInfo.HasInstance)
				return;

            // Both flags are passed as false here, while the list view passes true as the first.
            Operators = dss.Business.Operators.Create(false,false );
		}

		bool CanUpdate()
		{
			if (Operators == null)
				return false;

			return Operators.Any();
		}

		void Update()
		{
			var message = new ConfirmationMessage(

				"更新しますか?",
				"オペレーター権限管理",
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
			// This success message is raised only after Update returns, so an exception from
			// Update skips it.
			Messenger.Raise( new InformationMessage( "オペレーターの権限を更新しました。",
				"オペレーター権限管理", MessageBoxImage.None, "MessageBox" ) );
		}

		protected override void SetTitle()
		{
			// Without OperatorInfo the title is left as it was; with division "A" and operator "B"
			// it becomes "オペレーター権限管理 - [A - B]".
			if ( _OperatorInfo != null )
				Title = "オペレーター権限管理"
		           + " - ["
		           + _OperatorInfo.DivisionName
		           + " - "
		           + _OperatorInfo.OperatorName
		           + "]";
		}

		#endregion
	}
}
