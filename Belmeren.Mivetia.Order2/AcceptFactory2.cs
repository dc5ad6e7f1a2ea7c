/*
 * Four factories build the function-key buttons (Eventer objects) that an order form shows in each
 * of its modes: accepting a new order, modifying a slip, browsing a selected slip, and waiting.
 * Each override returns a new Eventer bound to the form and given its caption. Some keys choose
 * their eventer by the IsDorrivoTrans system setting or by the form's Status and IsDelete. These
 * values are read each time a method is called, so the keys reflect the form's state at that
 * moment. Any key a factory does not override falls back to EventFactory's own version.
 */
using System.Drawing;
using Belmeren.Tools.Presentation;

namespace Belmeren.Mivetia.Order2
{
    /// <summary>
    /// Factory for entering a new order; it overrides no F7 or F10 key.
    /// </summary>
    public sealed class AcceptFactory2 : EventFactory
    {
        public AcceptFactory2(BaseOrderForm2 orderForm)
            : base(orderForm)
        {
        }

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
            return new SearchHandEventer(m_orderForm, "ハンド(F3)");
        }
        public override Eventer CreateF04()
        {
            return new ClearEventer(m_orderForm, "クリア(F4)");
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
            // Without the IsDorrivoTrans setting, F8 becomes a NullEventer given no caption.
            if ( Belmeren.dss.Forms2.SystemInfo.IsDorrivoTrans )
                return new RequestTranportEventer(m_orderForm, "配車指示書(F8)");

            return new NullEventer(m_orderForm);
        }
        public override Eventer CreateF09()
        {
            return new SearchRouteEventer(m_orderForm, "経路検索(F9)");
        }
        public override Eventer CreateF11()
        {
            // Only F11 gets custom colours here, which marks the register key.
            return new RegistEventer(m_orderForm, "登　録(F11)")
            {
                BackColor = Color.LightCyan,
                ForeColor = Color.Navy
            };
        }
    }

    /// <summary>
    /// Factory for changing an existing slip; F1 cancels the change instead of waiting.
    /// </summary>
    public sealed class ModifyFactory2 : EventFactory
    {
        public ModifyFactory2(BaseOrderForm2 orderForm)
            : base(orderForm)
        {
        }

        public override Eventer CreateF01()
        {
            return new CancelEventer(m_orderForm, "変更取消(F1)");
        }
        public override Eventer CreateF02()
        {
            return new HistoryEventer(m_orderForm, "履 歴(F2)");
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
            // F7 is shared: with IsDorrivoTrans it opens the dispatch request, otherwise it runs
            // the hand search that Accept mode puts on F3.
            if (Belmeren.dss.Forms2.SystemInfo.IsDorrivoTrans)
                return new RequestTranportEventer(m_orderForm, "配車指示書(F7)");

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
            // F10 is offered only for a Finished slip. It passes false as its third argument where
            // F11 passes true, and its tooltip says the slip state is kept.
            if ( m_orderForm.Status == Common.SlipStatus.Finished )
                return new UpdateEventer(m_orderForm, "更 新(F10)", false)
                {
                    ForeColor = Color.Navy,
                    ToolTip = "伝票を更新します。ただし伝票状態は変更しません。"
                };

            return new NullEventer(m_orderForm);
        }
        public override Eventer CreateF11()
        {
            string caption;
            string note;

            // Caption and tooltip follow Status: Finished confirms the slip, Fixed updates an
            // already confirmed slip, and every other status updates without changing state. Every
            // branch returns an UpdateEventer with true.
            if ( m_orderForm.Status == Common.SlipStatus.Finished )
            {
                caption = "確　定(F11)";
                note = "完了伝票を確定します。";
            }
            else if ( m_orderForm.Status == Common.SlipStatus.Fixed )
            {
                caption = "確定済(F11)";
                note = "確定済み伝票を更新します。";
            }
            else
            {
                caption = "更　新(F11)";
                note = "伝票を更新します。ただし伝票状態は変更しません。";
            }

            return new UpdateEventer(m_orderForm, caption, true)
            {
                BackColor = Color.LightCyan,
                ForeColor = Color.Navy,
                ToolTip = note
            };
        }
    }

    /// <summary>
    /// Factory for viewing a selected slip, with previous and next navigation on F5 and F7 and
    /// CountEventer between them on F6.
    /// </summary>
    public sealed class SelectFactory2 : EventFactory
    {
        public SelectFactory2(BaseOrderForm2 orderForm)
            : base(orderForm)
        {
        }

        public override Eventer CreateF01()
        {
            return new ModifyEventer(m_orderForm, "変　更(F1)");
        }
        public override Eventer CreateF05()
        {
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
            Eventer eventer;

            // A deleted slip keeps a captioned but disabled F9, so the key shows the slip is
            // deleted instead of offering deletion.
            if ( m_orderForm.IsDelete == true )
                eventer = new NullEventer(m_orderForm, "削除済(F9)") { Disabled = true };
            else
                eventer = new DeleteEventer(m_orderForm, "削　除(F9)");

            return eventer;
        }
        public override Eventer CreateF11()
        {
            Eventer eventer;

            // IsDelete is checked first, so a deleted slip never gets an UpdateEventer even when
            // its Status is Finished. Only a Finished, non-deleted slip gets an active key; Fixed
            // and other statuses get disabled NullEventers.
            if (m_orderForm.IsDelete == true)
                eventer = new NullEventer(m_orderForm, "確 定(F11)") { Disabled = true };
            else if ( m_orderForm.Status == Common.SlipStatus.Finished )
                eventer = new UpdateEventer(m_orderForm, "確 定(F11)", true)
                {
                    ToolTip = "完了伝票を確定します。"
                };
            else if ( m_orderForm.Status == Common.SlipStatus.Fixed )
                eventer = new NullEventer(m_orderForm, "確定済(F11)") { Disabled = true };
            else
                eventer = new NullEventer(m_orderForm) { Disabled = true };
            
            // A null or empty Caption gets a plain WhiteSmoke background. A captioned eventer gets
            // the LightCyan and Navy used for F11 in the other factories, even when it is
            // disabled.
            if (string.IsNullOrEmpty(eventer.Caption) == true)
                eventer.BackColor = Color.WhiteSmoke;
            else
            {
                eventer.BackColor = Color.LightCyan;
                eventer.ForeColor = Color.Navy;
            }

            return eventer;
        }

    }

    /// <summary>
    /// Factory for the waiting mode; it overrides only F1, which makes the form ready to accept
    /// again.
    /// </summary>
    public sealed class WaitFactory2 : EventFactory
    {
        public WaitFactory2(BaseOrderForm2 orderForm)
            : base(orderForm)
        {
        }

        public override Eventer CreateF01()
        {
            return new AcceptEventer(m_orderForm, "受付可(F1)");
        }
    }
}
