/*
 * Sends mail through an HTTP gateway and opens the local mail client. The SendMail overloads read
 * the sender, gateway URL and encryption prefix from SystemInfo and record the message with
 * DeliveryRegister.RegistMailSend. They then encrypt a comma-separated payload of prefix, division
 * id and the new MailId (plus driver code and phone tail for a Driver) and pass it to the gateway
 * as the Param query value; success means the response text is exactly SendOK. SendMailSeekingCar
 * sends one request for many ids to a separate URL, and BodyToEncrypt puts an encrypted order
 * payload into a message body.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Diagnostics;
using System.Net;
using System.Net.Mail;
using System.Reflection;
using System.Text;

using Belmeren.dss.Forms2;
using Belmeren.Tools.Controls2;
using Belmeren.Tools.Presentation;
using Belmeren.Tools.Utilities;
using Belmeren.Tools.Utilities.Message;
using Belmeren.Database;

namespace Belmeren.dss.Business {
	/// <summary>
	/// 自動送信メール管理クラス。
	/// </summary>
	public static class Mailer {

		/// <summary>
		/// 暗号化したパラメーターを本文の書式項目に埋め込みます。
		/// </summary>
		/// <param name="divisionId">配送部署ID</param>
		/// <param name="driverId">ドライバーID</param>
		/// <param name="orderId">伝票ID</param>
		/// <param name="datetime">日時</param>
		/// <param name="orderNo">伝票番号</param>
		/// <param name="body">本文</param>
		/// <returns>成功した場合true</returns>
		public static bool BodyToEncrypt(int divisionId, int driverId, int orderId, DateTime datetime, int orderNo, ref string body) {
			try {
				string prefix = SystemInfo.Value("MailEncryptPrefix");
				// The payload joins prefix, divisionId, driverId, orderId, the time as 14 digits
				// (yyyyMMddHHmmss) and orderNo with commas before encryption.
				string value = Cryptic.Encrypt(prefix + "," + divisionId.ToString() + "," + driverId.ToString() + "," + orderId.ToString() + "," + datetime.ToString("yyyyMMddHHmmss") + "," + orderNo.ToString());
				// body must contain a {0} format item for the encrypted value; stray braces make
				// string.Format throw, which is caught below, so the method returns false and body
				// is left unchanged.
				body = string.Format(body,value );
			}
			catch (Exception ex) {
				TopMostMessageBox.ShowError("文字列の暗号化に失敗しました。\r\n" + ex.Message, Caption.ErrorSendMail);
				return false;
			}
			return true;
		}

		/// <summary>
		/// デフォルトメーラーを起動し
		/// 引数にメールアドレスが入力された画面を作成します
		/// </summary>
		/// <param name="mailAddress">メールアドレス</param>
		public static void OpenMailer( string mailAddress ) {
			// Process.Start hands the mailto URI to whatever handler the system has registered for
			// it.
			Process.Start( "mailto:" + mailAddress );
		}

		/// <summary>
		/// デフォルトメーラーを起動し
		/// 引数にメールアドレスが入力された画面を作成します
		/// </summary>
		/// <param name="mailAddress">メールアドレス</param>
		/// <param name="name">名前</param>
		public static void OpenMailer( string mailAddress, string name ) {
			// Builds the recipient as name<address> before passing it on as a mailto target.
			OpenMailer(string.Format( "{0}<{1}>", name, mailAddress ));
		}

		/// <summary>
		/// ドライバーに対してメールを送信します。
		/// </summary>
		/// <param name="divisionId">配送部署ID</param>
		/// <param name="toAddress">送信先アドレス</param>
		/// <param name="subject">件名</param>
		/// <param name="body">本文</param>
		/// <returns>送信できた場合true</returns>
		public static bool SendMail(int divisionId, string toAddress, string subject, string body) {
			try {

				// The connection lives only for this call; any exception from the overload below,
				// including a failed gateway request, is caught here, shown, and turned into
				// false.
				using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString)) {
					return SendMail(db, divisionId, toAddress, subject, body);
				}
			}
			catch (Exception ex) {
				TopMostMessageBox.ShowError("メールデータの書き込みに失敗しました。\r\n" + ex.Message, MethodBase.GetCurrentMethod().GetCurrentMethodName());
				return false;
			}
		}

		/// <summary>
		/// ドライバーに対してメールを送信します。
		/// </summary>
		/// <param name="db">データーベース</param>
		/// <param name="divisionId">配送部署ID</param>
		/// <param name="toAddress">送信先アドレス</param>
		/// <param name="subject">件名</param>
		/// <param name="body">本文</param>
		/// <returns>送信できた場合true</returns>
		public static bool SendMail(MySqlFacade db, int divisionId, string toAddress, string subject, string body) {
			bool result = false;

				string fromAddress = SystemInfo.Value("MailFrom");
				string sendGateWayUrl = SystemInfo.Value("MailSendGateWay");
				string prefix = SystemInfo.Value("MailEncryptPrefix");

				// All three settings must be non-empty; otherwise nothing is recorded and nothing
				// is sent.
				if (string.IsNullOrEmpty(fromAddress) || string.IsNullOrEmpty(sendGateWayUrl) || string.IsNullOrEmpty(prefix)) {

					TopMostMessageBox.ShowWarning("メールの送信に失敗しました。\r\nメールサーバーで何らかの障害が発生した可能性があります。メーカーにお問い合わせ下さい。", "快走韋駄天");
					return false;
				}

				DeliveryRegister divReg = new DeliveryRegister();

				// The message is recorded first, and the gateway is called only if that succeeds;
				// divReg.MailId is read after registration so the payload refers to the stored
				// record. A gateway failure leaves the recorded message in place.
				if (divReg.RegistMailSend(db, fromAddress, toAddress, subject, body)) {

					string value = Cryptic.Encrypt(string.Format("{0},{1},{2}", prefix, divisionId, divReg.MailId));

					// 送信先サーバーからのレスポンスを判定してメールが送信されたかを確認する
					using (WebClient client = new WebClient()) {
						NameValueCollection collection = new NameValueCollection{
							{ "Param", value }
						};

						client.QueryString = collection;
						Encoding enc = Encoding.UTF8;

						// Exceptions from DownloadData are not caught in this overload and reach
						// the caller.
						byte[] ret = client.DownloadData(sendGateWayUrl);

						// Exact match: the UTF-8 response must be SendOK with nothing before or
						// after it.
						if (enc.GetString(ret) != "SendOK")
							return result;  // メール送信に失敗
					}

					result = true;
				}

				return result;
		}

		/// <summary>
		/// ドライバーに対してメールを送信します。
		/// </summary>
		/// <param name="db">データーベース</param>
		/// <param name="divisionId">配送部署ID</param>
		/// <param name="driver">ドライバー</param>
		/// <param name="subject">件名</param>
		/// <param name="body">本文</param>
		/// <returns>送信できた場合true</returns>
		public static bool SendMail(MySqlFacade db, int divisionId, Driver driver, string subject, string body) {

			bool result = false;

				// 環境情報を取得
				string fromAddress = SystemInfo.Value("MailFrom");
				string sendGateWayUrl = SystemInfo.Value("MailSendGateWay");
				string prefix = SystemInfo.Value("MailEncryptPrefix");

				if (string.IsNullOrEmpty(fromAddress) || string.IsNullOrEmpty(sendGateWayUrl) || string.IsNullOrEmpty(prefix)) {

					TopMostMessageBox.ShowWarning("メールの送信に失敗しました。\r\nメールサーバーで何らかの障害が発生した可能性があります。メーカーにお問い合わせ下さい。", "快走韋駄天");
					return false;
				}

				DeliveryRegister divReg = new DeliveryRegister();

				// Same flow as the address overload, but the recipient is driver.Address and the
				// payload adds DriverCode and the phone tail.
				if (divReg.RegistMailSend(db, fromAddress, driver.Address, subject, body)) {

					// The last four characters of the driver's cellular number go into the
					// payload, e.g. "09012345678" gives "5678"; a shorter or missing number goes
					// in whole or empty.
					string tel = driver.CellularTel ?? string.Empty;
					string value = Cryptic.Encrypt(string.Format("{0},{1},{2},{3},{4}",prefix, divisionId, divReg.MailId, driver.DriverCode, tel.Length > 4 ? tel.Substring( tel.Length-4 ) : tel));

					// 送信先サーバーからのレスポンスを判定してメールが送信されたかを確認する
					using (WebClient client = new WebClient()) {
						NameValueCollection collection = new NameValueCollection{
							{ "Param", value }
						};

						client.QueryString = collection;
						Encoding enc = Encoding.UTF8;

						byte[] ret = client.DownloadData(sendGateWayUrl);

						if (enc.GetString(ret) != "SendOK")
							return result;  // メール送信に失敗
					}

					result = true;
				}

				return result;
		}


		/// <summary>
		/// 車両探索用の一斉メール送信を行う
		/// </summary>
		/// <param name="divisionId">配送部署ID</param>
		/// <param name="ids">送信対象のID</param>
		/// <returns>送信できた場合true</returns>
		public static bool SendMailSeekingCar(int divisionId, IEnumerable<int> ids) {
			var result = false;


			#region 車両探索メール設定

			var sendGateWayUrl = SystemInfo.MailSeekingCar;
			var prefix = SystemInfo.Value("MailEncryptPrefix");

			// This path uses SystemInfo.MailSeekingCar rather than MailSendGateWay and needs no
			// sender address.
			if (string.IsNullOrEmpty(sendGateWayUrl) || string.IsNullOrEmpty(prefix)) {
				TopMostMessageBox.ShowWarning("メールの送信に失敗しました。\r\nメール送信用 API の URL が設定されていません。メーカーにお問い合わせ下さい。", "快走韋駄天");
				return result;
			}

			try {
				// ids are joined with |, so ids 3, 5 and 9 give 3|5|9, followed by fixed fields
				// and the current time; an empty ids gives an empty segment. ids is enumerated
				// only once, here.
				var encrypt = Cryptic.Encrypt($"{prefix},{divisionId},{string.Join("|", ids)}, 0, {DateTime.Now:yyyyMMddHHmmss}, 0");
				using (var wc = new WebClient()) {
					var enc = Encoding.UTF8;
					// The encrypted value is appended straight to the URL as the params query
					// value, while SendMail passes Param through QueryString.
					var data = wc.DownloadData($"{sendGateWayUrl}" + $"?params=" + encrypt);
					// Looser than SendMail: any response that contains SendOK counts as success.
					if (enc.GetString(data)?.Contains("SendOK") ?? false) {
						result = true;
					}
				}
			}
			catch (Exception) {
				// Any exception, from encryption or from the request, ends in this warning and a
				// false result.
				TopMostMessageBox.ShowWarning("メールの送信に失敗しました。\r\nメールサーバーで何らかの障害が発生した可能性があります。", "快走韋駄天");
				result = false;
			}

			#endregion
			return result;
		}
	}
}
