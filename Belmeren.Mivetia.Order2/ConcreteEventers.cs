/*
 * Five sealed EventFactory subclasses build the function-key actions for different order screens.
 * Each factory keeps the form passed to its base constructor in m_orderForm. Its CreateFnn
 * overrides return an Eventer for one key, with caption, colours, tooltip and Disabled chosen from
 * that form's state, or from SystemInfo.IsDorrivoTrans, at the moment of the call. A NullEventer
 * fills a slot that should offer no action, and any key a factory does not override is left to
 * EventFactory. Because state is read only when an eventer is created, the eventer has to be
 * created again for a later state change to show.
 */
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Common;

namespace Belmeren.Mivetia.Order2
{
    //同一レイアウトを使用する受付業務ファクトリ(固定ファクトリ)
    #region [受付キー画面Factory]
    /// <summary>
    /// 受付業務キー操作に対するアクション一群
    /// </summary>
    public sealed class AcceptFactory : EventFactory
    {
        /// <summary>
        /// 受付業務キー操作に対するアクション一群のインスタンスを生成します。
        /// </summary>
        /// <param name="orderForm">受付画面</param>
        public AcceptFactory(OrderForm orderForm)
            : base(orderForm) { }

        public override Eventer CreateF01()
        {
            return new WaitEventer(m_orderForm, "待 機(F1)");
        }
        public override Eventer CreateF02()
        {
            return new HistoryEventer(m_orderForm, "履 歴(F2)");
        }
        public override Eventer CreateF03()
        {
            // The caption is chosen from IsShowMap only once, here, so it does not follow a later
            // IsShowMap change until F3 is created again.
            string caption = (m_orderForm.IsShowMap == true) ? "請求先(F3)" : "地 図(F3)";
            return new MapEventer(m_orderForm, caption);
        }
        public override Eventer CreateF05()
        {
            return new SwapClientEventer(m_orderForm, "依頼⇔荷受(F5)");
        }
        public override Eventer CreateF06()
        {
            return new SwapReceiptEventer(m_orderForm, "荷受⇔荷届(F6)");
        }
        public override Eventer CreateF08()
        {
            // When IsDorrivoTrans is false, F8 gets a NullEventer built without a caption, so the
            // slot has no action on this screen.
            if (SystemInfo.IsDorrivoTrans == true)
            {
                return new RequestTranportEventer(m_orderForm, "配車指示書(F8)");
            }
            return new NullEventer(m_orderForm);
        }
        public override Eventer CreateF09()
        {
            return new SearchHandEventer(m_orderForm, "ハンド(F9)");
        }
        public override Eventer CreateF10()
        {
            return new ClearEventer(m_orderForm, "クリア(F10)");
        }
        public override Eventer CreateF11()
        {
            // F11 is the only key in this factory given explicit colours, LightCyan on Navy, which
            // sets the register key apart.
            return new RegistEventer(m_orderForm, "登　録(F11)")
            {
                BackColor = System.Drawing.Color.LightCyan,
                ForeColor = System.Drawing.Color.Navy
            };
        }
    }
    #endregion

    #region [定期ロード画面Factory]
    /// <summary>
    /// 定期ロード画面専用操作一覧
    /// </summary>
    public sealed class CharterFactory : EventFactory
    {
        /// <summary>
        /// CharterFactory is the only factory here whose constructor takes BaseOrderForm2 rather
        /// than OrderForm. Its methods read FilteredInOrders and Status from that form.
        /// </summary>
        public CharterFactory(BaseOrderForm2 orderForm) :
            base(orderForm)
        { }
        public override Eventer CreateF01()
        {
            return new DeleteEventer(m_orderForm, "削 除(F1)");
        }
        /// <summary>
        /// F5, F6 and F7 make the same null test, so the previous, count and next keys appear or
        /// vanish together. For example, a form with a list gets PreviousEventer, CountEventer and
        /// NextEventer, and one without a list gets three NullEventers.
        /// </summary>
        public override Eventer CreateF05()
        {
            // 一覧を持っていないなら移動ボタンは使用不要
            if (m_orderForm.FilteredInOrders == null)
                return new NullEventer(m_orderForm);

            return new PreviousEventer(m_orderForm, "← (F5)");
        }
        public override Eventer CreateF06()
        {
            // 一覧を持っていないなら移動ボタンは使用不要
            if (m_orderForm.FilteredInOrders == null)
                return new NullEventer(m_orderForm);

            // CountEventer is built without a caption, so whatever it shows comes from its own
            // code.
            return new CountEventer(m_orderForm);
        }
        public override Eventer CreateF07()
        {
            // 一覧を持っていないなら移動ボタンは使用不要
            if (m_orderForm.FilteredInOrders == null)
                return new NullEventer(m_orderForm);

            return new NextEventer(m_orderForm, "(F7) →");
        }
        public override Eventer CreateF10()
        {
            // F10 and F11 both use UpdateEventer here. The third argument, false for F10 and true
            // for F11, is the only difference between the two actions.
            return new UpdateEventer(m_orderForm, "更 新(F10)", false);
        }
        public override Eventer CreateF11()
        {
            string caption = "確 定(F11)";

            // Only SlipStatus.Fixed changes the caption. Every other status keeps the confirm
            // caption, and the action is the same UpdateEventer with true in both cases.
            if (m_orderForm.Status == SlipStatus.Fixed)
                caption = "確定済(F11)";

            return new UpdateEventer(m_orderForm, caption, true)
            {
                BackColor = System.Drawing.Color.LightCyan,
                ForeColor = System.Drawing.Color.Navy
            };
        }
    }
    #endregion

    #region [変更画面Factory]
    /// <summary>
    /// 変更画面専用操作一覧
    /// </summary>
    public sealed class ModifyFactory : EventFactory
    {
        public ModifyFactory(OrderForm orderForm) :
            base(orderForm)
        { }
        public override Eventer CreateF01()
        {
            return new CancelEventer(m_orderForm, "変更取消(F1)");
        }
        public override Eventer CreateF02()
        {
            return new HistoryEventer(m_orderForm, "履 歴(F2)");
        }
        public override Eventer CreateF03()
        {
            string caption = (m_orderForm.IsShowMap == true) ? "請求先(F3)" : "地 図(F3)";
            return new MapEventer(m_orderForm, caption);
        }
        public override Eventer CreateF05()
        {
            return new SwapClientEventer(m_orderForm, "依頼⇔荷受(F5)");
        }
        public override Eventer CreateF06()
        {
            return new SwapReceiptEventer(m_orderForm, "荷受⇔荷届(F6)");
        }
        public override Eventer CreateF07()
        {
            // In this factory F7 carries either the dispatch-sheet action or the hand search,
            // never both. AcceptFactory places these on F8 and F9.
            if (SystemInfo.IsDorrivoTrans == true)
            {
                return new RequestTranportEventer(m_orderForm, "配車指示書(F7)");
            }
            return new SearchHandEventer(m_orderForm, "ハンド(F7)");
        }
        public override Eventer CreateF08()
        {
            return new PrintBillEventer(m_orderForm, "請求書印刷(F8)");
        }
        public override Eventer CreateF09()
        {
            return new DeleteEventer(m_orderForm, "削 除(F9)");
        }
        public override Eventer CreateF10()
        {
            // F10 gets an action only for a Finished slip. Fixed or any other status leaves the
            // slot as a NullEventer.
            if (m_orderForm.Status == SlipStatus.Finished)
            {
                // 更新は完了伝票だけ
                return new UpdateEventer(m_orderForm, "更 新(F10)", false)
                {
                    ForeColor = System.Drawing.Color.Navy,
                    ToolTip = "伝票を更新します。ただし伝票状態は変更しません。",
                };
            }
            return new NullEventer(m_orderForm);
        }
        public override Eventer CreateF11()
        {
            string caption;
            string tooltip;
            // Status chooses only the caption and tooltip text. All three branches end in
            // UpdateEventer with true, so the action itself does not change. For example, Fixed
            // gives "確定済(F11)".
            if (m_orderForm.Status == SlipStatus.Finished)
            {
                caption = "確　定(F11)";
                tooltip = "完了伝票を確定します。";
            }
            else if (m_orderForm.Status == SlipStatus.Fixed)
            {
                caption = "確定済(F11)";
                tooltip = "確定済み伝票を更新します。";
            }
            else
            {
                caption = "更　新(F11)";
                tooltip = "伝票を更新します。ただし伝票状態は変更しません。";
            }
            return new UpdateEventer(m_orderForm, caption, true)
            {
                BackColor = System.Drawing.Color.LightCyan,
                ForeColor = System.Drawing.Color.Navy,
                ToolTip = tooltip
            };
        }
    }

    #endregion

    #region [選択画面Factory]
    /// <summary>
    /// 選択画面専用操作一覧
    /// </summary>
    public sealed class SelectFactory : EventFactory
    {
        public SelectFactory(OrderForm orderForm)
            : base(orderForm)
        { }
        public override Eventer CreateF01()
        {
            return new ModifyEventer(m_orderForm, "変　更(F1)");
        }
        public override Eventer CreateF05()
        {
            // Unlike CharterFactory, these navigation keys are created without checking
            // FilteredInOrders.
            return new PreviousEventer(m_orderForm, "←  (F5)");
        }
        public override Eventer CreateF06()
        {
            return new CountEventer(m_orderForm);
        }
        public override Eventer CreateF07()
        {
            return new NextEventer(m_orderForm, "(F7)  →");
        }
        public override Eventer CreateF08()
        {
            return new PrintBillEventer(m_orderForm, "請求書印刷(F8)");
        }
        public override Eventer CreateF09()
        {
            // 削除済みを判定
            if (m_orderForm.IsDelete == true)
            {
                // A slip already deleted keeps F9 visible with a caption, but disabled, instead of
                // offering delete again.
                Eventer nullEventer = new NullEventer(m_orderForm, "削除済(F9)")
                {
                    Disabled = true
                };

                return nullEventer;
            }
            return new DeleteEventer(m_orderForm, "削　除(F9)");
        }
        public override Eventer CreateF11()
        {
            Eventer eventer = null;

            // IsDelete is tested before Status, so a deleted slip gets a disabled F11 whatever its
            // status. Only a slip that is not deleted and is Finished gets a working
            // UpdateEventer. Fixed gets a disabled key with a caption, and any other status gets a
            // disabled key without one.
            if (m_orderForm.IsDelete == true)
            {
                eventer = new NullEventer(m_orderForm, "確 定(F11)")
                {
                    Disabled = true
                };
            }
            else if (m_orderForm.Status == SlipStatus.Finished)
            {
                eventer = new UpdateEventer(m_orderForm, "確 定(F11)", true)
                {
                    ToolTip = "完了伝票を確定します。"
                };
            }
            else if (m_orderForm.Status == SlipStatus.Fixed)
            {
                eventer = new NullEventer(m_orderForm, "確定済(F11)")
                {
                    Disabled = true,
                };
            }
            else
            {
                eventer = new NullEventer(m_orderForm)
                {
                    Disabled = true
                };
            }
            // Colour follows the caption, not Disabled. A null or empty Caption gets a WhiteSmoke
            // background. Any captioned eventer, including the disabled "確 定(F11)" of a deleted
            // slip, gets LightCyan on Navy.
            if (string.IsNullOrEmpty(eventer.Caption))
            {
                eventer.BackColor = System.Drawing.Color.WhiteSmoke;
            }
            else
            {
                eventer.BackColor = System.Drawing.Color.LightCyan;
                eventer.ForeColor = System.Drawing.Color.Navy;
            }
            return eventer;
        }
    }
    #endregion

    #region [受付可画面Factory]
    /// <summary>
    /// 待機画面専用操作一覧
    /// </summary>
    public sealed class WaitFactory : EventFactory
    {
        public WaitFactory(OrderForm orderForm) :
            base(orderForm)
        { }
        /// <summary>
        /// WaitFactory overrides only F1, so every other key is whatever EventFactory itself
        /// supplies.
        /// </summary>
        public override Eventer CreateF01()
        {
            return new AcceptEventer(m_orderForm, "受付可(F1)");
        }
    }
    #endregion
}
