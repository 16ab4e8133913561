' Las pruebas arrancan programas que usan puertos y ajustes fijos: se ejecutan de una en una.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>
