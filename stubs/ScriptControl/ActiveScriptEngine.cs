// Stand-in for ActiveXScriptLib.ActiveScriptEngine (a wrapper over a Windows Active Scripting engine), with the
// members DraveVel calls. The code runs on the small VBScript evaluator in VbsEngine.cs.
using System;

namespace ActiveXScriptLib
{
    public class ScriptError
    {
        public string Description { get; internal set; } = "";
    }

    public class ActiveScriptEngine : IDisposable
    {
        private ScriptLib.VbsEngine engine = new ScriptLib.VbsEngine();

        public ActiveScriptEngine(string language)
        {
            if (!string.Equals(language, "VBScript", StringComparison.OrdinalIgnoreCase))
                throw new NotSupportedException("Only VBScript is supported: " + language);
        }

        public ScriptError LastError { get; } = new ScriptError();

        public void AddCode(string code) => Run(() => engine.AddCode(code));

        public void Start()
        {
            if (engine == null)
                throw new ObjectDisposedException(nameof(ActiveScriptEngine));
        }

        public object Evaluate(string expression)
        {
            object result = null;
            Run(() => result = engine.Eval(expression));
            return result;
        }

        private void Run(Action action)
        {
            if (engine == null)
                throw new ObjectDisposedException(nameof(ActiveScriptEngine));
            LastError.Description = "";
            try
            {
                action();
            }
            catch (Exception ex)
            {
                LastError.Description = ex.Message;
                throw;
            }
        }

        public void Dispose() => engine = null;
    }
}
