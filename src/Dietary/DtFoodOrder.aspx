<%@ Page Language="VB" AutoEventWireup="false" MasterPageFile="~/Dietary/DtTabDeviceHome.master" Inherits="Dietary_DtFoodOrder" Title="" %>

<asp:Content ID="Content1" ContentPlaceHolderID="head" runat="server">
    <script type="text/javascript">
        var IcuList = '<%= HttpUtility.JavaScriptStringEncode(Request("IcuList")) %>';

        function CallMethod(method, data, done) {
            $.ajax({
                type: "POST", url: "DtFoodOrder.aspx/" + method, data: JSON.stringify({ paramData: data }),
                contentType: "application/json; charset=utf-8", dataType: "json",
                success: function (result) { done(result.d); }
            });
        }

        function LoadOrderList(ns, from, to, ptno, icu) {
            CallMethod("LoadPatDtOrderList", { NsCode: ns, DateFrom: from, DateTo: to, PatNo: ptno, IcuPat: icu }, function (table) {
                $("#divOrderList").html(table);
                if ($("[id$=hdnDietGroup]").val() != "Y") {
                    $("#tbldtorder th:nth-child(5), #tbldtorder td:nth-child(5)").hide();
                }
            });
        }

        function ReloadOrderList() {
            LoadOrderList($("#DrpNsList").val(), $("#fromperiod").val(), $("#toperiod").val(), $("#txtPtNo").val(), IcuList);
        }

        $(function () {
            $("#fromperiod, #toperiod").datepicker({ dateFormat: "dd/mm/yy" });
            $("#fromperiod").datepicker('setDate', '<%= HttpUtility.JavaScriptStringEncode(Request("FromDate")) %>' || new Date());
            $("#toperiod").datepicker('setDate', '<%= HttpUtility.JavaScriptStringEncode(Request("ToDate")) %>' || new Date());
            CallMethod("LoadNS", {}, function (options) {
                $("#DrpNsList").html(options);
                if ('<%= HttpUtility.JavaScriptStringEncode(Request("TabLstCurNs")) %>' != "") {
                    $("#DrpNsList").val('<%= HttpUtility.JavaScriptStringEncode(Request("TabLstCurNs")) %>');
                }
                LoadOrderList($("#DrpNsList").val(), $("#fromperiod").val(), $("#toperiod").val(), "", IcuList);
            });
            $("#DrpNsList, #fromperiod, #toperiod").on("change", ReloadOrderList);
            $("#txtPtNo").on("keydown", function (e) {
                if (e.which != 13) return;
                e.preventDefault();
                if ($(this).val() == "") {
                    ReloadOrderList();
                    return;
                }
                CallMethod("PtnoConvert", { PtNo: $(this).val() }, function (ptno) {
                    $("#txtPtNo").val(ptno);
                    ReloadOrderList();
                });
            });
        });
    </script>
</asp:Content>
<asp:Content ID="Content2" ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
    <h3>Diet Food Order</h3>
    Nursing Station <select id="DrpNsList"></select>
    From <input type="text" id="fromperiod" />
    To <input type="text" id="toperiod" />
    Patient No <input type="text" id="txtPtNo" />
    <input type="hidden" id="hdnDietGroup" runat="server" />
    <div id="divOrderList"></div>
</asp:Content>
