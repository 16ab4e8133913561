' Clases de datos que comparten ZeusServer y DraneVex (protobuf). Se compila en los dos proyectos.
