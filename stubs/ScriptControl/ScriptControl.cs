// Stand-in for MSScriptControl.ScriptControl (the Microsoft Script Control, msscript.ocx), with the members
// RalnoTor calls. Windows Script can't be had: the code runs on the small VBScript evaluator in VbsEngine.cs.
namespace MSScriptControl
{
    public class ScriptControl
    {
        private readonly ScriptLib.VbsEngine engine = new ScriptLib.VbsEngine();

        public string Language { get; set; } = "VBScript";

        public bool AllowUI { get; set; } = true;

        public void AddCode(string Code) => engine.AddCode(Code);

        public object Eval(string Expression) => engine.Eval(Expression);
    }
}
