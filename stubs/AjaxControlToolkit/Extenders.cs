// Stand-in for AjaxControlToolkit (not served by NuGet here): ConfirmButtonExtender and
// PasswordStrength with the members the site's markup sets, doing their work in the browser.
using System.Web.UI;

namespace AjaxControlToolkit
{
    public abstract class ExtenderBase : Control
    {
        public string TargetControlID { get; set; }

        protected string TargetClientID
        {
            get
            {
                // A TargetControlID that matches no control is written out unchanged here, whereas
                // the toolkit's extenders throw when they cannot find their target.
                Control target = NamingContainer.FindControl(TargetControlID);
                return target == null ? TargetControlID : target.ClientID;
            }
        }

        protected static string Js(string s)
        {
            return (s ?? "").Replace("\\", "\\\\").Replace("'", "\\'").Replace("\r", "").Replace("\n", "\\n");
        }
    }

    // Asks confirm() before the target button posts back.
    public class ConfirmButtonExtender : ExtenderBase
    {
        public string ConfirmText { get; set; }

        protected override void Render(HtmlTextWriter writer)
        {
            writer.Write("<script type=\"text/javascript\">(function(){var b=document.getElementById('" + TargetClientID +
                "');if(b){var o=b.onclick;b.onclick=function(e){if(!confirm('" + Js(ConfirmText) +
                "'))return false;return o?o.call(b,e):true;};}})();</script>");
        }
    }

    // Shows a strength hint beside the target password box as it is typed.
    public class PasswordStrength : ExtenderBase
    {
        public int PreferredPasswordLength { get; set; }
        public int MinimumNumericCharacters { get; set; }
        public int MinimumSymbolCharacters { get; set; }
        public string TextStrengthDescriptions { get; set; }
        public string DisplayPosition { get; set; }
        public string StrengthIndicatorType { get; set; }
        public string PrefixText { get; set; }

        /// <summary>
        /// Strength here is a fixed score from four checks, whereas the toolkit's PasswordStrength
        /// weighs its checks with CalculationWeightings, which this stub lacks.
        /// </summary>
        protected override void Render(HtmlTextWriter writer)
        {
            string id = TargetClientID;
            writer.Write("<span id=\"" + id + "_strength\"></span><script type=\"text/javascript\">(function(){var t=document.getElementById('" + id +
                "'),h=document.getElementById('" + id + "_strength');if(!t)return;var d='" +
                Js(TextStrengthDescriptions ?? "Very Poor;Weak;Average;Strong;Excellent") + "'.split(';');t.onkeyup=function(){var p=t.value,s=0;" +
                "if(p.length>=" + (PreferredPasswordLength > 0 ? PreferredPasswordLength : 8) + ")s++;" +
                "if((p.match(/[0-9]/g)||[]).length>=" + System.Math.Max(MinimumNumericCharacters, 1) + ")s++;" +
                "if((p.match(/[^A-Za-z0-9]/g)||[]).length>=" + System.Math.Max(MinimumSymbolCharacters, 1) + ")s++;" +
                "if(/[a-z]/.test(p)&&/[A-Z]/.test(p))s++;" +
                "h.innerHTML='" + Js(PrefixText ?? "Strength: ") + "'+d[Math.min(Math.round(s*(d.length-1)/4),d.length-1)];};})();</script>");
        }
    }
}
