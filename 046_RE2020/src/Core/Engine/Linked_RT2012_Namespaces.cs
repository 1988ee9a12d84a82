// The ventilation files linked from 068_RT2012 (see RE2020.csproj) import these RT2012 namespaces.
// In RE2020 the types they use stand in RE2020 and RE2020.Core.Engine, so the namespaces are empty here.
namespace RT2012.Extensions
{
}

namespace COMETH.Extensions.Outils
{
}
