/*
 * Holds one d_denpyou row as loaded by DeleteOrders.Create and exposes its fields as properties
 * that raise change notification through Livet's NotificationObject. Restore writes sakujo_flg = 0
 * back to that row by Id and records the updating operator. ValidateAccounted asks d_seikyuu
 * whether any row for the same account code ends on or after the account date. Both methods open
 * their own connection through MySqlFacade on each call and read only Id, AccountCode,
 * AccountDate, PaymentWay and the operator, so those values must be set before calling.
 */
using System;
using System.Text;
using MySql.Data.MySqlClient;
using Belmeren.Database;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Livet;

namespace Belmeren.Mivetia.Order2
{
  /// <summary>
  /// Every setter returns early on an equal value, so PropertyChanged fires only when a value
  /// actually changes.
  /// </summary>
  public sealed class DeleteOrder : NotificationObject
  {
    private string _AccountCode;
    /// <summary>
    /// Null and DateTime.MinValue both mean no account date: DeleteOrders stores MinValue when the
    /// column is NULL, and ValidateAccounted rejects both.
    /// </summary>
    private DateTime? _AccountDate;
    private string _AccountName;
    private string _ClientName;
    private string _Code;
    private string _DeliverName;
    private int _Id;
    private string _OrderTypeName;
    /// <summary>
    /// Filled by casting shiharai_houhou_id to a byte; the query has already turned NULL into 0.
    /// </summary>
    private PaymentWay _PaymentWay;
    private decimal _Price;
    private string _ReceiptName;
    private DateTime _RegistDate;
    private DateTime _UpdateDate;
    private string _UpdateName;

    public string AccountCode
    {
      get { return _AccountCode; }
      set
      {
        if (_AccountCode == value) return;
        _AccountCode = value;
        RaisePropertyChanged();
      }
    }

    public DateTime? AccountDate
    {
      get { return _AccountDate; }
      set
      {
        if (_AccountDate == value) return;
        _AccountDate = value;
        RaisePropertyChanged();
      }
    }

    public string AccountName
    {
      get { return _AccountName; }
      set
      {
        if (_AccountName == value) return;
        _AccountName = value;
        RaisePropertyChanged();
      }
    }

    public string ClientName
    {
      get { return _ClientName; }
      set
      {
        if (_ClientName == value) return;
        _ClientName = value;
        RaisePropertyChanged();
      }
    }

    public string Code
    {
      get { return _Code; }
      set
      {
        if (_Code == value) return;
        _Code = value;
        RaisePropertyChanged();
      }
    }

    public string DeliverName
    {
      get { return _DeliverName; }
      set
      {
        if (_DeliverName == value) return;
        _DeliverName = value;
        RaisePropertyChanged();
      }
    }

    public int Id
    {
      get { return _Id; }
      set
      {
        if (_Id == value) return;
        _Id = value;
        RaisePropertyChanged();
      }
    }

    public string OrderTypeName
    {
      get { return _OrderTypeName; }
      set
      {
        if (_OrderTypeName == value) return;
        _OrderTypeName = value;
        RaisePropertyChanged();
      }
    }
    
    public PaymentWay PaymentWay
    {
      get { return _PaymentWay; }
      set
      {
        if (_PaymentWay == value) return;
        _PaymentWay = value;
        RaisePropertyChanged();
      }
    }

    public decimal Price
    {
      get { return _Price; }
      set
      {
        if (_Price == value) return;
        _Price = value;
        RaisePropertyChanged();
      }
    }

    public string ReceiptName
    {
      get { return _ReceiptName; }
      set
      {
        if (_ReceiptName == value) return;
        _ReceiptName = value;
        RaisePropertyChanged();
      }
    }

    public DateTime RegistDate
    {
      get { return _RegistDate; }
      set
      {
        if (_RegistDate == value) return;
        _RegistDate = value;
        RaisePropertyChanged();
      }
    }

    public DateTime UpdateDate
    {
      get { return _UpdateDate; }
      set
      {
        if (_UpdateDate == value) return;
        _UpdateDate = value;
        RaisePropertyChanged();
      }
    }

    public string UpdateName
    {
      get { return _UpdateName; }
      set
      {
        if (_UpdateName == value) return;
        _UpdateName = value;
        RaisePropertyChanged();
      }
    }
    
    /// <summary>
    /// Returns true only when the update touches exactly one row, so an Id with no matching row
    /// gives 0 and false. The update time comes from the database server's now(), not from the
    /// client clock.
    /// </summary>
    public bool Restore(OperatorInfo info)
    {
      bool result = false;
      StringBuilder query = new StringBuilder();
      query.AppendLine("update d_denpyou set  ");
      query.AppendLine("	sakujo_flg = 0, ");
      query.AppendLine("	update_date = now(), ");
      query.AppendLine("	update_operator_id = @update_operator_id ");
      query.AppendLine("where id = @denpyou_id; ");
      using(var command = new MySqlCommand(query.ToString()))
      {
        command.Parameters.AddWithValue("@denpyou_id", this.Id);
        command.Parameters.AddWithValue("@update_operator_id", info.OperatorId);
        using(var facade = MySqlFacade.Create(ConnectionInfo.ConnectionString))
        {
          result = (facade.ExecuteNonQuery(command) == 1);
        }
      }
      return result;
    }
    
    /// <summary>
    /// Returns true when an active d_seikyuu row for AccountCode ends on or after AccountDate. A
    /// row whose end_date equals AccountDate counts, because the test is &gt;=.
    /// </summary>
    public bool ValidateAccounted()
    {
      bool result = false;
      // Payment ways other than MonthlyCharge and Cash return false without touching the database.
      if(this.PaymentWay != PaymentWay.MonthlyCharge && this.PaymentWay != PaymentWay.Cash){return false;}
      if(!this.AccountDate.HasValue || this.AccountDate == DateTime.MinValue){return false;}
      StringBuilder query = new StringBuilder();
      query.AppendLine("select ");
      query.AppendLine("	count(id) ");
      query.AppendLine("from d_seikyuu ds ");
      query.AppendLine("where ds.account_code = @account_code ");
      query.AppendLine("	and ds.end_date >= @account_date and ds.sakujo_flg = 0 ");
      using(var command = new MySqlCommand(query.ToString()))
      {
        command.Parameters.AddWithValue("@account_code", this.AccountCode);
        command.Parameters.AddWithValue("@account_date", this.AccountDate);
        using(var facade = MySqlFacade.Create(ConnectionInfo.ConnectionString))
        {
          // count(id) yields a single row even when nothing matches, so the scalar is 0 rather
          // than missing, and any positive count means true.
          result = (Convert.ToInt32(facade.ExecuteScalar(command)) > 0);
        }
      }
      return result;
    }
  }
}
