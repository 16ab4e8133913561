' Rutinas de credenciales que comparten ZeusServer y DraneVex. Se compila en los dos proyectos.
