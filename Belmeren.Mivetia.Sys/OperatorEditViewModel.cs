/*
 * View model for editing one operator's kana, name, password and sender. Setting OperatorInfo
 * copies its values into the editable properties and rebuilds the title. Each property setter then
 * re-queries the update command, which is enabled only when no password error is recorded and at
 * least one value differs from OperatorInfo. Update asks for confirmation, then on a worker thread
 * loads the operator's row, writes the edited values into it and passes it to OperatorUpdateInfo
 * with the sender. On success the new values are copied back into OperatorInfo; database, web and
 * other exceptions become message boxes, and the finally block resets the cursor.
 */
using System;
using System.Net;
using System.Net.NetworkInformation;
using System.Text.RegularExpressions;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Input;
using Livet.Commands;
using Livet.Messaging;
using Livet.Messaging.Windows;
using MySql.Data.MySqlClient;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Windows;

namespace Belmeren.Mivetia.Sys
{
	public class OperatorEditViewModel : BaseViewModel
    {
		#region プロパティ

		// OperatorInfo

		public override OperatorInfo OperatorInfo
		{
			get
			{
				return base.OperatorInfo;
			}
			set
			{
				if ( _OperatorInfo == value )
					return;

				_OperatorInfo = value;

				RaisePropertyChanged( "OperatorInfo" );

				// SetProperties runs before SetTitle and uses the public setters, so the password
				// check and the command re-query run for each value; right after loading, every
				// value matches OperatorInfo and CanUpdate is false.
				SetProperties( _OperatorInfo );
				SetTitle();
			}
		}

		// OperatorKana

		string _OperatorKana;

		/// <summary>
		/// OperatorKanaを取得・設定します。
		/// </summary>
		public string OperatorKana
		{
			get
			{
				return _OperatorKana;
			}
			set
			{
				if ( _OperatorKana == value )
					return;

				_OperatorKana = value;

				RaisePropertyChanged( "OperatorKana" );
				// The UpdateCommand getter creates the command on first use, so this works even
				// before the view has read it.
				UpdateCommand.RaiseCanExecuteChanged();
			}
		}

		// OperatorName

		string _OperatorName;

		/// <summary>
		/// OperatorNameを取得・設定します。
		/// </summary>
		public string OperatorName
		{
			get
			{
				return _OperatorName;
			}
			set
			{
				if ( _OperatorName == value )
					return;

				_OperatorName = value;

				RaisePropertyChanged( "OperatorName" );
				UpdateCommand.RaiseCanExecuteChanged();
			}
		}


		// Password

		string _Password;

        /// <summary>
        /// Passwordを取得・設定します。
        /// </summary>
		public string Password
        {
			get
			{
				return _Password;
			}
			set
			{
				if ( _Password == value )
					return;

				// This clears every entry in _errors before the password is checked again; for
				// example "abc12345" leaves no error, while "abcdefgh" records one.
				_errors.Clear( );
				if ( !CheckPassword( value ) )
					_errors[ "Password" ] = "アルファベットと数字を含む8文字以上のパスワードを設定して下さい。";
				// The value is stored even when it fails the check, so the recorded error always
				// describes the current text.
				_Password = value;

                RaisePropertyChanged( nameof( Password) );
				UpdateCommand.RaiseCanExecuteChanged( );
			}
        }

		// Sender

		string _Sender;

		/// <summary>
		/// Senderを取得・設定します。
		/// </summary>
		public string Sender
		{
			get
			{
				return _Sender;
			}
			set
			{
				if ( _Sender == value )
					return;

				_Sender = value;

				RaisePropertyChanged( "Sender" );
				UpdateCommand.RaiseCanExecuteChanged();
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

		public OperatorEditViewModel()
		{
			
		}

		public bool CanUpdate()
		{
			// OperatorInfo must be set once the kana is non-null, because it is read below without
			// a null check.
			if ( OperatorKana == null )
				return false;

			string error;
			// Any recorded password error blocks the update, whatever else has changed.
			if ( _errors.TryGetValue( "Password", out error ) )
				return false;

			// string.Equals treats two nulls as equal; for example, a sender that changes from
			// null to "x" is enough by itself to enable the command.
			return !string.Equals( OperatorKana, OperatorInfo.OperatorKana )
				|| !string.Equals( OperatorName,  OperatorInfo.OperatorName )
				|| !string.Equals( OperatorInfo.Password, Password )
				|| !string.Equals( OperatorInfo.Sender, Sender );
		}

		public async void Update()
		{
			var message = new ConfirmationMessage(

				"更新します。よろしいですか?",
				"オペレーター更新",
				MessageBoxImage.None,
				MessageBoxButton.YesNo,
				MessageBoxResult.No,
				"ConfirmBox" );

			Messenger.Raise( message );
			// This reads Value directly, so a response must be present; No returns before the
			// cursor is changed.
			if ( !message.Response.Value )
				return;

			// The wait cursor is set before the try block so that the finally block can restore
			// it.
			Mouse.OverrideCursor = Cursors.Wait;

			try
			{
				// The database work runs on a thread-pool thread; its exceptions are rethrown at
				// the await and caught by the handlers below.
				await Task.Run( () =>
				{
					// The row is found by the stored OperatorInfo values, not the edited ones, so
					// it matches what was last loaded or saved.
					var info = new OperatorSearchInfo( )
					{
						DivisionId = OperatorInfo.DivisionId,
						OperatorCode = OperatorInfo.OperatorCode,
						OperatorName = OperatorInfo.OperatorName,
						OperatorNameKana = OperatorInfo.OperatorKana
					};
					var table = info.GetTable( );
					// Only the first returned row is used; an empty table throws here, and that
					// exception ends in the general Exception handler.
					var row = table.Rows[ 0 ];
					row[ "operator_mei" ] = OperatorName;
					row[ "operator_mei_kana" ] = OperatorKana;
					row[ "passwd" ] = Password;
					// AcceptChanges commits the edited values in the table, so the row is in the
					// Unchanged state when it is passed on.
					row.AcceptChanges( );

					var updator = new OperatorUpdateInfo( )
					{
						DivisionId = OperatorInfo.DivisionId,
						OperatorId = OperatorInfo.OperatorId,
						Sender = Sender
					};
					// On success OperatorInfo takes the new values, so later CanUpdate checks
					// compare against them; on failure it keeps the old values and the updater's
					// ErrorMessage is shown.
					if ( updator.Update( table ) )
					{
						Messenger.Raise( new InformationMessage(
							"オペレータ情報を更新しました。",
							"オペレーター更新",
							MessageBoxImage.None, "MessageBox" ) );
						OperatorInfo.OperatorKana = OperatorKana;
						OperatorInfo.OperatorName = OperatorName;
						OperatorInfo.Password = Password;
						OperatorInfo.Sender = Sender;
					}
					else
					{
						Messenger.Raise( new InformationMessage(
							"更新に失敗しました。\n\n" + updator.ErrorMessage,
							"オペレーター更新",
							MessageBoxImage.None, "MessageBox" ) );
					}
				} );
			}
			catch ( MySqlException ex )
			{
				// The error number is cast to MySqlErrorCode to choose a message; parse and syntax
				// errors share one text, and any other code shows its number and message.
				switch ( (MySqlErrorCode) ex.Number )
				{
					case MySqlErrorCode.UnableToConnectToHost:
						Messenger.Raise( new InformationMessage(
							"データベースへの接続に失敗しました。サーバーに接続できません。\n"
							+ "ネットワークの接続を確認の上、しばらく時間を置いてから再度実行ください。",
							"オペレーター更新",
							MessageBoxImage.Exclamation, "MessageBox" ) );
						break;

					case MySqlErrorCode.BadFieldError:
						Messenger.Raise( new InformationMessage(
							"存在しないフィールドを指定しました。開発元に連絡してください。\n\n"
							+ ex.Message,
							"オペレーター更新",
							MessageBoxImage.Exclamation, "MessageBox" ) );
						break;

					case MySqlErrorCode.ParseError:
						Messenger.Raise( new InformationMessage(
							"不正なクエリが検出されました。開発元に連絡してください。\n\n"
							+ ex.Message,
							"オペレーター更新",
							MessageBoxImage.Exclamation, "MessageBox" ) );
						break;

					case MySqlErrorCode.SyntaxError:
						Messenger.Raise( new InformationMessage(
							"不正なクエリが検出されました。開発元に連絡してください。\n\n"
							+ ex.Message,
							"オペレーター更新",
							MessageBoxImage.Exclamation, "MessageBox" ) );
						break;

					case MySqlErrorCode.LockDeadlock:
						Messenger.Raise( new InformationMessage(
							"サーバーでデッドロックが発生しました。\nしばらく時間を置いてから再度実行ください。",
							"オペレーター更新",
							MessageBoxImage.Exclamation, "MessageBox" ) );
						break;

					default:
						Messenger.Raise( new InformationMessage(
							string.Format( "データベースとの接続で問題が発生しました。"
								+ " エラーコード : {0}\n"
								+ "ネットワークの接続を確認の上、しばらく時間を置いてから再度実行ください。"
								+ "\n\n{1}", ex.Number, ex.Message ),
							"オペレーター更新",
							MessageBoxImage.Exclamation, "MessageBox" ) );
						break;
				}
			}
			catch ( WebException wex )
			{
				// A null Response means no HTTP answer arrived; otherwise the response's status
				// code is put into the message.
				if ( wex.Response == null )
				{
					Messenger.Raise( new InformationMessage(
						"リモートへの接続に失敗しました。\n"
						+ "ネットワークの接続を確認してください。",
						"オペレーター更新",
						MessageBoxImage.Exclamation, "MessageBox" ) );
				}
				else
				{
					var response = wex.Response as HttpWebResponse;

					Messenger.Raise( new InformationMessage(
						string.Format( "リモートへの接続に失敗しました。\n"
							+ "エラーコード : {0}\n"
							+ "ネットワークに障害が発生しています。",
							response.StatusCode ),
						"オペレーター更新",
						MessageBoxImage.Exclamation, "MessageBox" ) );
				}
			}
			catch ( Exception ex )
			{
				Messenger.Raise( new InformationMessage(
					"問題が発生しました。\n\n" + ex.Message
					+ "\n\n暫く時間を置いてから再度操作するか、管理者に確認ください。",
					"オペレーター更新",
					MessageBoxImage.Exclamation, "MessageBox" ) );
			}
			finally
			{
				// Both resets run whatever the outcome, including when an exception was caught.
				IsWorking = false;
				Mouse.OverrideCursor = null;
			}
		}

		/// <summary>
		/// The password needs at least 8 characters, a digit, an ASCII letter, and nothing but
		/// ASCII letters and digits; null fails the first test, because null &gt;= 8 is false. For
		/// example, "abcd1234" passes, while "abcdefgh" and "abc 1234" fail.
		/// </summary>
		public static bool CheckPassword( string value )
		{
			//	8文字以上？
			if ( !( value?.Length >= 8 ) )
				return false;

			//	数字を含む？
			if ( !Regex.IsMatch( value, "[0-9]" ) )
				return false;

			//	アルファベットを含む？
			if ( !Regex.IsMatch( value, "[a-z]", RegexOptions.IgnoreCase ) )
				return false;

			//	8文字以上の数字またはアルファベット？
			return Regex.IsMatch( value, "^[a-z0-9]{8,}$", RegexOptions.IgnoreCase );
		}

		public void Initialize()
        {
			
        }

		/// <summary>
		/// This adds the update command to whatever the base class re-queries.
		/// </summary>
		public override void RaiseCanExecuteChanged()
		{
			base.RaiseCanExecuteChanged();
			
			UpdateCommand.RaiseCanExecuteChanged();
		}

		/// <summary>
		/// This goes through the setters rather than the fields, so PropertyChanged, the password
		/// check and the command re-query all run.
		/// </summary>
		void SetProperties( OperatorInfo info )
		{
			OperatorKana = info.OperatorKana;
			OperatorName =  info.OperatorName;
			Password = info.Password;
			Sender = info.Sender;
		}

		/// <summary>
		/// With division "A" and operator "B" the title becomes "オペレーター更新 - [A - B]"; without
		/// OperatorInfo it is left as it was.
		/// </summary>
		protected override void SetTitle()
		{
			if ( _OperatorInfo != null )
				Title = "オペレーター更新"
		           + " - ["
		           + _OperatorInfo.DivisionName
		           + " - "
		           + _OperatorInfo.OperatorName
		           + "]";
		}

		#endregion
	}
}
